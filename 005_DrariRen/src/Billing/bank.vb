Namespace Billing
    ''' <summary>
    ''' The bank printed on an invoice paid by bank transfer.
    ''' </summary>
    Public Class bank
        Public Property name As String
        Public Property zipcode As String
        Public Property city As String
        Public Property country As String
        Public Property swift As String
        Public Property iban As String
    End Class
End Namespace
