' Reports that an agent phone has registered, with its station, login, socket handle, the patterns
' it is denied and its user id.
Namespace messages
Public Class PhoneRegistered

    Public Sub New()

    End Sub

    ''' <summary>
    ''' All values are strings except PatternDenied. The parameterless constructor leaves every
    ''' property Nothing.
    ''' </summary>
    Public Sub New(_station As String, _loginID As String, _SocketHandle As String, _PatternDenied As List(Of String), _userid As String)
        With Me
            .Station = _station
            .LoginID = _loginID
            .SocketHandle = _SocketHandle
            .PatternDenied = _PatternDenied
            .Userid = _userid
        End With
    End Sub

    Public Property Station As String
    Public Property LoginID As String
    Public Property SocketHandle As String
    Public Property PatternDenied As List(Of String)
    Public Property Userid As String 'user_id in order to calculate the max loop count
End Class
End Namespace
