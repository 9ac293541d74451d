Namespace functions
''' <summary>
''' Random values.
''' </summary>
Public Module randoms

    ''' <summary>
    ''' A new Guid as 32 hex digits in groups of 8-4-4-4-12, joined by separator.
    ''' </summary>
    Public Function GetGuid(ByVal separator As String) As String
        Return Guid.NewGuid().ToString("D").Replace("-", separator)
    End Function

End Module
End Namespace
