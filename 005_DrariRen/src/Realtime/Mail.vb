' Carries a message body from a sender to one or more recipients, along with how it is shown
' (mode) and a timeout. The constructors differ only in whether they take one recipient or a list,
' and whether they set mode and timeout. When no mode is given it stays popup, the enum's zero
' value. When no timeout is given it stays 0.
Namespace Realtime
''' <summary>
''' Class representing a email message.
''' </summary>
Public Class Mail

    Enum Modes
        ''' <summary>
        ''' Mode consisting of a popup window
        ''' </summary>
        popup
        ''' <summary>
        ''' Mode consisting of a window sliding from the buttom of the screen to the top.
        ''' </summary>
        slide
    End Enum

    Public Property body As String
    Public Property mode As Modes
    Public Property sender As String
    ''' <summary>
    ''' Starts as an empty list so the single-recipient constructors can add to it directly.
    ''' </summary>
    Public Property recipients As List(Of String) = New List(Of String)
    Public Property timeout As Integer = 0

    Sub New()

    End Sub

    Sub New(ByVal _body As String, ByVal _sender As String, ByVal _recipient As String)
        recipients.Add(_recipient)
        body = _body
        sender = _sender
    End Sub

    Sub New(ByVal _body As String, ByVal _sender As String, ByVal _recipient As String, ByVal _mode As Modes)
        recipients.Add(_recipient)
        body = _body
        sender = _sender
        mode = _mode
    End Sub


    Sub New(ByVal _body As String, ByVal _sender As String, ByVal _recipient As String, ByVal _mode As Modes, ByVal _timeout As Integer)
        recipients.Add(_recipient)
        body = _body
        sender = _sender
        mode = _mode
        timeout = _timeout
    End Sub

    ''' <summary>
    ''' Keeps a reference to the caller's list rather than copying it, so later changes to that list
    ''' show up here. Passing Nothing leaves recipients as Nothing.
    ''' </summary>
    Sub New(ByVal _body As String, ByVal _sender As String, ByVal _recipients As List(Of String))
        recipients = _recipients
        body = _body
        sender = _sender
    End Sub

    Sub New(ByVal _body As String, ByVal _sender As String, ByVal _recipients As List(Of String), ByVal _mode As Modes)
        recipients = _recipients
        body = _body
        sender = _sender
        mode = _mode
    End Sub


    Sub New(ByVal _body As String, ByVal _sender As String, ByVal _recipients As List(Of String), ByVal _mode As Modes, ByVal _timeout As Integer)
        recipients = _recipients
        body = _body
        sender = _sender
        mode = _mode
        timeout = _timeout
    End Sub

End Class
End Namespace
