' Declares a price-list header and a price-list entry. Each entry has a price, a discount, call
' mode and license defaults, and an end price derived from them.
Namespace Billing.listini
Public Class main
    Public Property idlistino As Integer
    Public Property nickname As String
    Public Property released As Date
    Public Property createdby As String
    Public Property active As Boolean

End Class
Public Class item

    Public Property id As Integer
    Public Property pathdesc As String
    Public Property path As String
    Public Property updated As Date
    Public Property currency_id As Integer
    Public Property country_id As Integer
    Public Property customer_id As Integer
    Public Property price As Double
    Public Property discountabs As Double
    Public Property discountperc As String
    Public ReadOnly Property endprice As Double
        Get
            ' The discount is subtracted once, with no quantity involved, so price 10 with
            ' discountabs 2 gives 8.
            endprice = price - discountabs
        End Get
    End Property
    Public Property callmode As objects.customer.call_mode = objects.customer.call_mode.NONE
    Public Property license As objects.station.LicenseType = objects.station.LicenseType.nolicense
End Class

End Namespace
