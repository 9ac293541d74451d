Namespace logs
    ''' <summary>
    ''' Log levels, from the most severe to the most verbose. A line is written when its level is not
    ''' Off and is not above the threshold. Names that mean the same thing share a value.
    ''' </summary>
    Public Enum Level
        Off = 0
        Fatal = 1
        FatalERR = 1
        [Error] = 2
        ERROR_ = 2
        ERR = 2
        LOG_MAJO = 2
        Warning = 3
        Notice = 4
        Notification = 4
        Info = 5
        Debug = 6
        Trace = 7
        LOG_DUMP = 7
    End Enum
End Namespace
