''' <summary>
''' The phone window: it holds the keypad control Phone1.
''' </summary>
Public Class thephone

End Class
