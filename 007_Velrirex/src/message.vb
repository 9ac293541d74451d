''' <summary>
''' Notice window: Label1 carries the text of a server message or of the reserved status.
''' </summary>
Public Class message

End Class
