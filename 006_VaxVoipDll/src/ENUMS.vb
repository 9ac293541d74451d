''' <summary>
''' Groups the phone's audio status values as a nested enum.
''' </summary>
Public Class Enums
    Enum AudioStatus
        Available
        AudioFailure
        Busy
        NotAttentive
        Ended
    End Enum
End Class
