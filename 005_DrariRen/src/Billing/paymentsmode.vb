Namespace Billing
    ''' <summary>
    ''' How an invoice is paid. The member name is the strings resource key of its text.
    ''' </summary>
    Public Enum paymentsmode
        NONE = 0
        BANKTRANSFER = 1
    End Enum
End Namespace
