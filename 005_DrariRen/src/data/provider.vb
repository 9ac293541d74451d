Imports System.ComponentModel

Namespace data
    ''' <summary>
    ''' A data provider of the host (a source it loads lists and contacts from), as frmDataproviders
    ''' shows it. A change of state raises PropertyChanged, so a bound grid redraws its status icon.
    ''' </summary>
    Public Class provider
        Inherits DrariRen.base
        Implements INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Enum status
            CONNECTED = 0
            NOT_CONNETCTED = 1
            PAUSED = 2
        End Enum

        Private _state As status = status.NOT_CONNETCTED
        ''' <summary>
        ''' Only a real change is reported.
        ''' </summary>
        Public Property state As status
            Get
                Return _state
            End Get
            Set(value As status)
                If value = _state Then Return
                _state = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("state"))
            End Set
        End Property
    End Class
End Namespace
