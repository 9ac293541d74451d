Namespace logs
    ''' <summary>
    ''' One log entry: the source names the log file, level decides whether it is written.
    ''' </summary>
    Public Structure LogStruct
        Public source As String
        Public text As String
        Public level As logs.Level
        Public time As DateTime

        Public Sub New(source As String, text As String, level As logs.Level)
            Me.source = source
            Me.text = text
            Me.level = level
            Me.time = DateTime.Now
        End Sub
    End Structure
End Namespace
