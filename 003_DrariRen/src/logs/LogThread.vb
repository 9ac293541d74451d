Imports System.IO

Namespace logs
    ''' <summary>
    ''' Collects every log entry of the process: writes it to the file of its source (LogPath\source.log)
    ''' when its level passes, and hands it to the log window through delegateLoggerForm.
    ''' </summary>
    Public Class LogThread
        Public Delegate Sub DlgLoggerForm(log As LogStruct)

        Public delegateLoggerForm As DlgLoggerForm
        ''' <summary>One open writer per source.</summary>
        Public ReadOnly FileColl As New Dictionary(Of String, StreamWriter)(StringComparer.OrdinalIgnoreCase)
        Public LogPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs")
        Public LogLevel As logs.Level = logs.Level.Info
        ''' <summary>When set, gives the threshold of each source instead of LogLevel.</summary>
        Public GetLogLevel As Func(Of String, logs.Level)

        ''' <summary>One name per value: Level has several names for the same value.</summary>
        Private Shared ReadOnly LevelNames As String() = {"Off", "Fatal", "Error", "Warning", "Notice", "Info", "Debug", "Trace"}

        Public Sub LogConcentrator(log As LogStruct)
            Dim source As String = If(String.IsNullOrEmpty(log.source), "appl", log.source)
            Dim threshold As logs.Level = If(GetLogLevel IsNot Nothing, GetLogLevel(source), LogLevel)
            If log.level = logs.Level.Off OrElse log.level > threshold Then Exit Sub
            Dim line As String = log.time.ToString("yyyy-MM-dd HH:mm:ss.fff") & " [" & If(log.level >= 0 AndAlso log.level < LevelNames.Length, LevelNames(log.level), log.level.ToString()) & "] " & log.text
            SyncLock FileColl
                Dim writer As StreamWriter = Nothing
                If Not FileColl.TryGetValue(source, writer) Then
                    Directory.CreateDirectory(LogPath)
                    writer = New StreamWriter(Path.Combine(LogPath, source & ".log"), True) With {.AutoFlush = True}
                    FileColl(source) = writer
                End If
                writer.WriteLine(line)
            End SyncLock
            delegateLoggerForm?.Invoke(log)
        End Sub
    End Class
End Namespace
