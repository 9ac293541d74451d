Namespace logs
    ''' <summary>
    ''' Gives its heirs BuildLog: every line goes to the process-wide log_thread, in the file named by
    ''' logfilename or, when none is given, by defaultlogfilename.
    ''' </summary>
    Public Class handlers
        ''' <summary>What a line event (ACD interface, lines) was doing when it was logged.</summary>
        Public Enum LogAction
            Reset
            SWITCH_INTERFACE
            HANG_START
            HANG_END
            CALC_ZOMBIE_BECAUSE_NOT_INITIALIZED
            COMMON_EVENT
        End Enum

        Public Shared log_thread As New LogThread

        Public Property defaultlogfilename As String = "appl"

        Public Sub BuildLog(level As logs.Level, text As String, Optional logfilename As String = Nothing)
            log_thread.LogConcentrator(New LogStruct(If(logfilename, defaultlogfilename), text, level))
        End Sub

        Public Sub BuildLog(level As logs.Level, ex As Exception, Optional text As String = "", Optional logfilename As String = Nothing)
            BuildLog(level, text & " " & If(ex Is Nothing, "", ex.ToString()), logfilename)
        End Sub

        ''' <summary>Call and line events: the fields given are written as name=value.</summary>
        Public Sub BuildLog(level As logs.Level, action As Integer, serverid As String, Optional lineid As String = Nothing, Optional channel As String = Nothing,
                            Optional logfilename As String = Nothing, Optional campaignid As String = Nothing, Optional userid As String = Nothing,
                            Optional callerid As String = Nothing, Optional calledid As String = Nothing, Optional cause As Integer = 0,
                            Optional source As String = Nothing, Optional frame As StackFrame = Nothing, Optional text As String = Nothing,
                            Optional ex As Exception = Nothing)
            Dim sb As New System.Text.StringBuilder(CType(action, LogAction).ToString())
            Dim fields As String() = {"server", serverid, "line", lineid, "channel", channel, "campaign", campaignid, "user", userid,
                                      "callerid", callerid, "called", calledid, "source", source}
            For i As Integer = 0 To fields.Length - 1 Step 2
                If fields(i + 1) IsNot Nothing Then sb.Append(" " & fields(i) & "=" & fields(i + 1))
            Next
            If cause <> 0 Then sb.Append(" cause=" & cause)
            If frame IsNot Nothing AndAlso frame.GetMethod() IsNot Nothing Then sb.Append(" at " & frame.GetMethod().Name & ":" & frame.GetFileLineNumber())
            If text IsNot Nothing Then sb.Append(" " & text)
            If ex IsNot Nothing Then sb.Append(" " & ex.ToString())
            BuildLog(level, sb.ToString(), logfilename)
        End Sub
    End Class

    ''' <summary>Logging for classes that need nothing else (parser).</summary>
    Public Class LoggingBase
        Inherits handlers
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            GC.SuppressFinalize(Me)
        End Sub
    End Class

    ''' <summary>What every data connection of DrariRen.data offers.</summary>
    Public Interface database
        ReadOnly Property ConnectionState As ConnectionState
    End Interface

    ''' <summary>Base of the data connections: logging and the last error of the last call.</summary>
    Public Class drariRenComponentBase
        Inherits handlers
        Implements IDisposable

        Public Property LastError As Exception

        Public Sub Dispose() Implements IDisposable.Dispose
            GC.SuppressFinalize(Me)
        End Sub
    End Class
End Namespace
