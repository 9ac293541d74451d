Namespace Realtime
Public Class dologout
    ''' <summary>
    ''' whether the logout is done by the user itself (true) or by someone else (false)
    ''' </summary>
    Public Property whois As String
    ''' <summary>
    ''' id of the user to logout
    ''' </summary>
    Public Property id As String

    Sub New()

    End Sub

    ''' <summary>
    ''' Arguments are id then whois. Both are strings, so swapping them still compiles.
    ''' </summary>
    Sub New(ByVal _id As String, ByVal _whois As String)
        id = _id
        whois = _whois
    End Sub
End Class
End Namespace
