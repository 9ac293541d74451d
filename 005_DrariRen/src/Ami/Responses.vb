Namespace Ami.Manager.Response

    ''' <summary>The answer to one action, matched to it by ActionID.</summary>
    Public Class ManagerResponse
        Public Property ActionId As String
        ''' <summary>Success, Error, Goodbye ...</summary>
        Public Property Response As String
        Public Property Message As String
    End Class

    ''' <summary>The answer to a CommandAction.</summary>
    Public Class CommandResponse
        Inherits ManagerResponse
        ''' <summary>The command's output, one line each (the "Output:" lines of the response).</summary>
        Public Property Result As New List(Of String)
    End Class

End Namespace
