Namespace objects
    ''' <summary>
    ''' An outside line (a DAHDI channel on the Asterisk side).
    ''' </summary>
    Public Class trunk
        Inherits line

        Sub New()
            type = DrariRen.ACD.ChannelType.Trunk
        End Sub
    End Class

    ''' <summary>
    ''' A worker line: the Local channel an outbound call is placed from before it is joined to a
    ''' trunk or a station.
    ''' </summary>
    Public Class Zombie
        Inherits line

        Sub New()
            type = DrariRen.ACD.ChannelType.Local
        End Sub
    End Class
End Namespace
