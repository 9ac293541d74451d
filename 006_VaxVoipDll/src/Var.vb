Imports VAXSIPUSERAGENTCOMLib.cVaxSIPUserAgent

Public Class Var
    ''' <summary>
    ''' Shared by all Main instances; each Main constructor replaces it.
    ''' </summary>
    Public Shared Phone As cVaxSIPUserAgent
End Class
