''' <summary>
''' Declares frmServers with no members or event handlers of its own.
''' </summary>
Public Class frmServers

End Class
