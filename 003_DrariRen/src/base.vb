''' <summary>
''' Base of the library objects (sockets, lines, users, campaigns, invoices, the ACD interface): an id
''' and the logging of logs.handlers.
''' </summary>
Public Class base
    Inherits logs.handlers
    Implements IDisposable

    Public Property id As String

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
End Class
