Public Module utilities
    ''' <summary>
    ''' The day in Windows' weekday numbering, 1 (Sunday) to 7 (Saturday), the numbering the
    ''' business-hour slots keep. A number outside 1-7 is counted round the week (0 is 7, 8 is 1).
    ''' </summary>
    Public Function TranslateToWinValue(day As Integer) As Integer
        Return ((day - 1) Mod 7 + 7) Mod 7 + 1
    End Function
End Module
