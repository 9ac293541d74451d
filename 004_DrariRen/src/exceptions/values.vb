Namespace exceptions
    ''' <summary>A value that breaks a rule of the object it is given to.</summary>
    Public Class InvalidValueException
        Inherits Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>A day, or a "day-month" date, that the object does not hold.</summary>
    Public Class OutOfRangeException
        Inherits Exception

        Public Sub New(value As Object)
            MyBase.New("Out of range: " & CStr(value))
        End Sub
    End Class
End Namespace
