Namespace globalization
    ''' <summary>
    ''' A language as its two parts, e.g. base "it" and culture "IT" for the culture "it-IT".
    ''' </summary>
    Public Class language
        Public Property base As String
        Public Property culture As String
    End Class
End Namespace
