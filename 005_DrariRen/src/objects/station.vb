' Describes a SIP station derived from line. It carries its user, network addresses, license,
' volumes and denied number patterns, plus the auxiliary lines and application state of a call in
' progress. reset clears the call-related state owned here and then hands off to the base reset,
' counting each reset as one more attempt. Code in the same assembly can set a status-change
' delegate.
Namespace objects
    Public Class station
        Inherits line

        Public Enum LicenseType
            nolicense = -1
            unlimited = 0
            part66 = 1
            part65 = 2
            onusage = 3
            phoneusage = 4
        End Enum
        Public Enum PhoneStatus
            NONE = -1
            REGISTERED = 10
            CONNECTED = 20
        End Enum
        Public Enum appStatus
            NONE = -1
            DIALING = 10
            RINGING = 20
            CONNECTED = 30
            BRIDGED = 40
        End Enum
        Friend Delegate Sub DlgStatusChanged(Station As String, newStatus As UserBase.Status)
        Friend Property DelegateStatusChanged As DlgStatusChanged
        Sub New()
            ' Every station is created with the SIP channel type.
            type = DrariRen.ACD.ChannelType.SIP
        End Sub
        Friend Overrides Sub reset()
            ' Counts each reset, so attempts keeps growing across resets and is not cleared here.
            attempts += 1
            Me.AuxLIne = Nothing
            Me.applicationStatus = appStatus.NONE
            Me.ConfRecLIne = Nothing
            Me.isplayingaudio = False
            MyBase.reset()
        End Sub

        Property cseq As Integer

        Property toberemoved As Date

        Property username As String
        Property User As User
        Public Property attempts As Integer
        Public Property InternalIp As String
        Public Property ExternalIp As String
        Property trash As Boolean

        Public Property asterisk As String = Nothing
        Public Property applicationid As Integer

        Public Property PatternDenied As List(Of String)
        Function IsNumberDenied(number As String) As Boolean
            ' A number is denied when it starts with any pattern. With pattern "0039", Mid takes
            ' the first four characters of "00391234", which match. PatternDenied must be set
            ' before calling, since the query enumerates it.
            If (From el As String
                In PatternDenied
                Where el = Mid(number, 1, el.Length)
                Select el
                ).FirstOrDefault IsNot Nothing Then
                Return True
            End If

            Return False
        End Function

        Property customer_name As String

        Property license As LicenseType
        Property released As Date
        Public Property expiredate As Date = Nothing

        Property volumein As Integer
        Property volumeout As Integer

        Property sipconfig As String
        Property billed As Date

        Property AuxLIne As AuxLIne
        Property ConfRecLIne As AuxLIne

        Property applicationStatus As appStatus = appStatus.NONE

        Property isplayingaudio As Boolean = False

    End Class

End Namespace
