' Describes one cart line with its unit price, quantity and per-unit discounts. Its gross and net
' amounts are computed from these fields each time they are read.
Namespace Billing.kart
Public Class item

    Public Property id As String
    Public Property customer_id As String
    Public Property pathdesc As String
    Public Property path As String
    Public Property type As InvoiceRow.objtype
    Public Property quantity As Integer
    Public Property discountabs As Double
    Public Property discountperc As Double
    Public Property price As Double
    Public Property itemid As String
    Public Property currency As String
    Public Property stations As String = Nothing
    Sub New()


    End Sub
    Sub New(_itemid As String, _path As String, _pathdesc As String, _type As InvoiceRow.objtype, _customer_id As String, _quantity As Double, _prezzo As Double,
             _discountabs As Double, _discountperc As Double, _currency As String, Optional _stations As String = Nothing)

        Me.customer_id = _customer_id
        Me.path = _path
        Me.pathdesc = _pathdesc
        Me.type = _type
        Me.itemid = _itemid
        ' CInt rounds the Double to the nearest integer, with halves going to the even number, so
        ' 2.5 becomes 2 and 3.5 becomes 4.
        Me.quantity = CInt(_quantity)
        Me.price = _prezzo
        Me.discountabs = _discountabs
        Me.discountperc = _discountperc
        Me.currency = _currency
        Me.stations = _stations
    End Sub

    Public ReadOnly Property pretotal() As Double
        Get
            pretotal = Me.price * Me.quantity
        End Get
    End Property
    Public ReadOnly Property netto() As Double
        Get
            ' The absolute discount is per unit, so it is multiplied by quantity: price 10,
            ' quantity 3 and discountabs 2 give 30 - 6 = 24. Only discountabs enters this amount.
            netto = (Me.price * Me.quantity) - (Me.discountabs * Me.quantity)
        End Get
    End Property

End Class
End Namespace
