' Mirrors a user's state and call statistics for realtime clients, raising PropertyChanged when a
' tracked value changes so observers can push updates. Changing stato zeroes sec before storing
' the new status, so the "sec" event is raised ahead of the "stato" event. The copy constructor
' fills the fields through the property setters instead of the backing fields.
Imports System.ComponentModel

Namespace Realtime
''' <summary>
''' Class representing a user as followed by the clients, notifying changes of its state and statistics.
''' </summary>
Public Class User
    Implements INotifyPropertyChanged

    Public Property id As String

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private _stato As DrariRen.objects.UserBase.Status = DrariRen.objects.UserBase.Status.NONE
    Public Property stato As DrariRen.objects.UserBase.Status
        Get
            Return _stato
        End Get
        Set(value As DrariRen.objects.UserBase.Status)
            ' Setting the same status again does nothing and leaves sec untouched. Only a real
            ' change zeroes sec and then announces stato.
            If value <> _stato Then
                sec = 0
                _stato = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("stato"))
            End If
        End Set
    End Property

    Public Property campaign_id As String
    Public Property campaign_name As String
    Public Property customer_id As String
    Public Property customer_name As String
    Public Property name As String
    Public Property surname As String
    Public Property group_id As Integer
    Public Property station As String
    Public Property login As String

    Private _sec As Integer
    ''' <summary>
    ''' Unlike the other setters, sec raises PropertyChanged on every assignment, even when the
    ''' value is unchanged.
    ''' </summary>
    Public Property sec As Integer
        Get
            Return _sec
        End Get
        Set(value As Integer)
            _sec = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("sec"))
        End Set
    End Property

    ''' <summary>
    ''' In VB string comparison Nothing equals the empty string, so assigning Nothing to telnum
    ''' raises no event and keeps the empty string.
    ''' </summary>
    Private _TelNum As String = ""
    Public Property telnum As String
        Get
            Return _TelNum
        End Get
        Set(value As String)
            If _TelNum <> value Then
                _TelNum = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("telnum"))
            End If
        End Set
    End Property

    Private _TotCalls As Integer
    Public Property TotCalls As Integer
        Get
            Return _TotCalls
        End Get
        Set(value As Integer)
            If _TotCalls <> value Then
                _TotCalls = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("TotCalls"))
            End If
        End Set
    End Property

    Private _AvgReady As Double
    Public Property AvgReady As Double
        Get
            Return _AvgReady
        End Get
        Set(value As Double)
            ' The doubles are compared exactly, so any difference, however small, raises an event.
            If _AvgReady <> value Then
                _AvgReady = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AvgReady"))
            End If
        End Set
    End Property

    Private _AvgTalk As Double
    Public Property AvgTalk As Double
        Get
            Return _AvgTalk
        End Get
        Set(value As Double)
            If _AvgTalk <> value Then
                _AvgTalk = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AvgTalk"))
            End If
        End Set
    End Property

    Private _AvgWac As Double
    Public Property AvgWac As Double
        Get
            Return _AvgWac
        End Get
        Set(value As Double)
            If _AvgWac <> value Then
                _AvgWac = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AvgWac"))
            End If
        End Set
    End Property

    Sub New()

    End Sub

    Public Event triggerstatuschanged()

    ''' <summary>
    ''' Goes through the setters, but no handler can be attached while the constructor runs, so the
    ''' events raised here reach nobody. telnum and sec are not copied, so telnum stays empty and
    ''' sec stays 0.
    ''' </summary>
    Sub New(ByVal u As DrariRen.objects.User)
        With u
            stato = .stato
            campaign_id = .campaign_id
            campaign_name = .campaign_name
            customer_id = .customer_id
            customer_name = .customer_name
            name = .name
            surname = .surname
            group_id = .group_id
            station = .station
            login = .login
            id = .id
            TotCalls = .TotCalls
            AvgReady = .AvgReady
            AvgTalk = .AvgTalk
            AvgWac = .AvgWac
        End With
    End Sub

End Class
End Namespace
