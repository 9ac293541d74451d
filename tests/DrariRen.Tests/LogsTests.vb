Imports System.IO
Imports DrariRen.logs
Imports Xunit

' R6: BuildLog lines reach their files through the log concentrator, filtered by level.
Public Class LogsTests
    Private Shared Function Lines(source As String) As String()
        ' Files are read from the shared log thread's LogPath, one file per source named source
        ' plus ".log".
        Return File.ReadAllLines(Path.Combine(handlers.log_thread.LogPath, source & ".log"))
    End Function

    <Fact>
    Public Sub BuildLogWritesToTheFileOfItsNameFromTheDefaultLevelUp()
        ' A fresh GUID in the name gives each run its own file, so only this test's lines are
        ' counted.
        Dim name = "logs-" & Guid.NewGuid().ToString("N")
        Dim logger As New objects.parser With {.defaultlogfilename = name}
        logger.BuildLog(Level.Error, "errore")
        logger.BuildLog(Level.Info, "info")
        ' The Debug line is dropped and the Info line kept, so the parser's default threshold sits
        ' between the two, and exactly two lines are written.
        logger.BuildLog(Level.Debug, "debug")
        ' The exception overload writes to the file named by its last argument. Its line holds the
        ' text followed by the exception's type and message.
        logger.BuildLog(Level.Warning, New InvalidOperationException("boom"), "query", name & "-ex")
        Dim written = Lines(name)
        Assert.Equal(2, written.Length)
        Assert.EndsWith("[Error] errore", written(0))
        Assert.EndsWith("[Info] info", written(1))
        Assert.Contains("query System.InvalidOperationException: boom", Lines(name & "-ex")(0))
    End Sub

    <Fact>
    Public Sub ConcentratorFiltersByThresholdAndFeedsTheLogWindow()
        ' A private concentrator with its own temp path and a Warning threshold keeps this test
        ' apart from the shared log thread.
        Dim concentrator As New LogThread With {.LogPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")), .LogLevel = Level.Warning}
        Dim shown As New List(Of LogStruct)
        concentrator.delegateLoggerForm = AddressOf shown.Add
        ' FatalERR passes the Warning threshold, while the Notice entry and the Off entry below
        ' are filtered out and reach neither the window nor a file.
        concentrator.LogConcentrator(New LogStruct("appl", "fatal", Level.FatalERR))
        concentrator.LogConcentrator(New LogStruct("appl", "notice", Level.Notice))
        concentrator.LogConcentrator(New LogStruct("appl", "off", Level.Off))
        ' Once GetLogLevel is set, each source gets its own threshold. "vax" gets Trace, so the
        ' dump passes, and "appl" gets Off, so even a Fatal entry is dropped.
        concentrator.GetLogLevel = Function(source) If(source = "vax", Level.Trace, Level.Off)
        concentrator.LogConcentrator(New LogStruct("vax", "dump", Level.LOG_DUMP))
        concentrator.LogConcentrator(New LogStruct("appl", "dropped", Level.Fatal))
        Assert.Equal({"fatal", "dump"}, shown.Select(Function(l) l.text))
        ' FileColl keeps one open writer per source, so the writers are flushed before the files
        ' are read.
        For Each writer In concentrator.FileColl.Values
            writer.Flush()
        Next
        Assert.Single(File.ReadAllLines(Path.Combine(concentrator.LogPath, "appl.log")))
        Assert.Single(File.ReadAllLines(Path.Combine(concentrator.LogPath, "vax.log")))
    End Sub

    <Fact>
    Public Sub CallEventFormWritesTheActionAndTheFieldsGiven()
        Dim name = "events-" & Guid.NewGuid().ToString("N")
        Dim logger As New base With {.defaultlogfilename = name}
        ' Empty optional arguments are left out of the line. Only the given server, channel,
        ' caller id, source and cause appear, after the action's name.
        logger.BuildLog(Level.Notice, CInt(handlers.LogAction.HANG_START), "1", , "SIP/100-01", , , , "3331234567", , 16, "asterisk", text:="HANG START")
        Assert.EndsWith("[Notice] HANG_START server=1 channel=SIP/100-01 callerid=3331234567 source=asterisk cause=16 HANG START", Lines(name)(0))
    End Sub
End Class
