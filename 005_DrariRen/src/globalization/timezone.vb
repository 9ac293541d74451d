Namespace globalization
    Public Module timezone
        ''' <summary>
        ''' The time as it reads in the zone with the given id (e.g. "Europe/Rome"). A time of
        ''' unspecified kind is taken as local time.
        ''' </summary>
        Public Function ConvertTime(time As DateTime, zone As String) As DateTime
            Return TimeZoneInfo.ConvertTime(time, TimeZoneInfo.FindSystemTimeZoneById(zone))
        End Function
    End Module
End Namespace
