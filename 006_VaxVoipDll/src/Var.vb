Imports VAXSIPUSERAGENTCOMLib

''' <summary>
''' Holds the shared phone control instance.
''' </summary>
Friend Module Var
    ''' <summary>
    ''' Shared by all Main instances; each Main constructor replaces it.
    ''' Nothing until assigned; every caller in the library shares this one instance.
    ''' </summary>
    Public Phone As cVaxSIPUserAgent

End Module
