Namespace Billing.Calls
Public Class Item
    Inherits base

    ''' <summary>
    ''' ( parametro del foreach || cdrid )
    ''' </summary>
    Public Property pathdesc As String
    ''' <summary>
    ''' ( parametro del foreach ) - So convert from cdrid to Path of the call to be updated
    ''' </summary>
    Public Property path As String

    Public Property currency_id As String
    Public Property customer_id As String
    Public Property provider_name As String
    Public Property idlistino As String
    ''' <summary>
    ''' Price and cost are Double, so sums over many calls can carry binary rounding errors in the
    ''' last digits.
    ''' </summary>
    Public Property price As Double
    Public Property cost As Double

End Class
End Namespace
