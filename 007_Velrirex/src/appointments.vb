''' <summary>
''' Declares a public class whose body has no fields, properties or methods.
''' </summary>
Public Class appointments

End Class
