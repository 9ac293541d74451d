' Returns one shared log level, whatever file name is passed.
Imports DrariRen.mix
Module logMgr

    Public Function GetLogLevel(ByVal filename As String) As DrariRen.logs.Level
        GetLogLevel = Vars.loglevel
    End Function

End Module
