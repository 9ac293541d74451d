Namespace Ami.Manager.Action

    ''' <summary>
    ''' An action sent to the Asterisk manager: the lines "Action: name" and "ActionID: id", then the
    ''' action's own "Key: Value" lines, ended by a blank line. A field left Nothing is not sent.
    ''' </summary>
    Public MustInherit Class ManagerAction
        ''' <summary>
        ''' Comes back in the response to this action. When it is Nothing the connection gives one.
        ''' </summary>
        Public Property ActionId As String
        Friend ReadOnly Name As String

        Protected Sub New(name As String)
            Me.Name = name
        End Sub

        ''' <summary>Adds the action's own lines.</summary>
        Friend MustOverride Sub AddFields(lines As List(Of String))

        Protected Shared Sub Add(lines As List(Of String), key As String, value As Object)
            If value IsNot Nothing Then lines.Add(key & ": " & CStr(value))
        End Sub
    End Class

    ''' <summary>
    ''' Places a call from Channel: once that channel answers it goes on at Exten/Context/Priority.
    ''' </summary>
    Public Class OriginateAction
        Inherits ManagerAction
        Private ReadOnly variables As New List(Of String)

        Public Property Channel As String
        Public Property Context As String
        Public Property Exten As String
        Public Property Priority As Integer
        ''' <summary>
        ''' Seconds to wait for Channel to answer (the caller gives the ring time in seconds, the
        ''' same value it puts in the vTO variable); Asterisk takes it in milliseconds.
        ''' </summary>
        Public Property Timeout As Integer
        Public Property CallerId As String
        Public Property Account As String
        ''' <summary>True: the response comes at once, before the call is answered.</summary>
        Public Property [Async] As Boolean

        Public Sub New()
            MyBase.New("Originate")
        End Sub

        ''' <summary>A channel variable set on the new call; sent as "Variable: name=value".</summary>
        Public Sub SetVariable(name As String, value As String)
            variables.Add(name & "=" & value)
        End Sub

        Friend Overrides Sub AddFields(lines As List(Of String))
            Add(lines, "Channel", Channel)
            Add(lines, "Context", Context)
            Add(lines, "Exten", Exten)
            Add(lines, "Priority", Priority)
            If Timeout > 0 Then Add(lines, "Timeout", Timeout * 1000)
            Add(lines, "CallerID", CallerId)
            Add(lines, "Account", Account)
            If [Async] Then Add(lines, "Async", "true")
            For Each v In variables
                Add(lines, "Variable", v)
            Next
        End Sub
    End Class

    ''' <summary>A CLI command; its output comes back as CommandResponse.Result.</summary>
    Public Class CommandAction
        Inherits ManagerAction
        Private ReadOnly command As String

        Public Sub New(command As String)
            MyBase.New("Command")
            Me.command = command
        End Sub

        Friend Overrides Sub AddFields(lines As List(Of String))
            Add(lines, "Command", command)
        End Sub
    End Class

    ''' <summary>Asks for one Status event per live channel, then a StatusComplete event.</summary>
    Public Class StatusAction
        Inherits ManagerAction

        Public Sub New()
            MyBase.New("Status")
        End Sub

        Friend Overrides Sub AddFields(lines As List(Of String))
        End Sub
    End Class

    Public Class HangupAction
        Inherits ManagerAction
        Private ReadOnly channel As String

        Public Sub New(channel As String)
            MyBase.New("Hangup")
            Me.channel = channel
        End Sub

        Friend Overrides Sub AddFields(lines As List(Of String))
            Add(lines, "Channel", channel)
        End Sub
    End Class

    ''' <summary>Sends a channel on to another context, extension and priority.</summary>
    Public Class RedirectAction
        Inherits ManagerAction
        Private ReadOnly channel, context, exten As String
        Private ReadOnly priority As Integer

        Public Sub New(channel As String, context As String, exten As String, priority As Integer)
            MyBase.New("Redirect")
            Me.channel = channel
            Me.context = context
            Me.exten = exten
            Me.priority = priority
        End Sub

        Friend Overrides Sub AddFields(lines As List(Of String))
            Add(lines, "Channel", channel)
            Add(lines, "Context", context)
            Add(lines, "Exten", exten)
            Add(lines, "Priority", priority)
        End Sub
    End Class

    ''' <summary>Sets a variable on a channel.</summary>
    Public Class SetVarAction
        Inherits ManagerAction
        Private ReadOnly channel, variable, value As String

        Public Sub New(channel As String, variable As String, value As String)
            MyBase.New("Setvar")
            Me.channel = channel
            Me.variable = variable
            Me.value = value
        End Sub

        Friend Overrides Sub AddFields(lines As List(Of String))
            Add(lines, "Channel", channel)
            Add(lines, "Variable", variable)
            Add(lines, "Value", value)
        End Sub
    End Class

    ''' <summary>Bridges two live channels together.</summary>
    Public Class BridgeAction
        Inherits ManagerAction
        Private ReadOnly channel1, channel2 As String

        Public Sub New(channel1 As String, channel2 As String)
            MyBase.New("Bridge")
            Me.channel1 = channel1
            Me.channel2 = channel2
        End Sub

        Friend Overrides Sub AddFields(lines As List(Of String))
            Add(lines, "Channel1", channel1)
            Add(lines, "Channel2", channel2)
        End Sub
    End Class

End Namespace
