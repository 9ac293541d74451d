Namespace objects
    ''' <summary>
    ''' A customer of the platform with the data its invoices are made from.
    ''' </summary>
    Public Class customer
        Inherits DrariRen.base

        ''' <summary>
        ''' How calls are rated on a price list. NONE (0) is a price-list item that applies to any
        ''' mode.
        ''' </summary>
        Public Enum call_mode
            NONE = 0
        End Enum

        Public Property ragionesoc As String
        Public Property leg_address As String
        Public Property leg_city As String
        Public Property leg_region As String
        Public Property leg_zip As String
        Public Property op_address As String
        Public Property op_city As String
        Public Property op_region As String
        Public Property op_zip As String
        Public Property piva As String
        ''' <summary>
        ''' Payment mode as its number; the invoice reads it as its own payment mode.
        ''' </summary>
        Public Property payment_mode As Integer
        Public Property country_id As String
        Public Property useswift As Boolean
        Public Property dayofpayment As Integer
        Public Property applyvat As Boolean
    End Class
End Namespace
