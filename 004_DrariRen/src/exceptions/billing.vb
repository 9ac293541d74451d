Namespace exceptions
    ''' <summary>No price list with this id is loaded.</summary>
    Public Class PricelistNotFoundException
        Inherits Exception

        Public Sub New(idlistino As String, prefix As String)
            MyBase.New("Price list " & idlistino & " not found (prefix " & prefix & ")")
        End Sub
    End Class

    ''' <summary>The price list or provider has no rate for the number.</summary>
    Public Class RateNotFoundException
        Inherits Exception

        Public Sub New(list As String, number As String)
            MyBase.New("No rate for " & number & " in " & list)
        End Sub
    End Class

    ''' <summary>No cost list is loaded for this provider.</summary>
    Public Class ProviderNotFoundException
        Inherits Exception

        Public Sub New(provider As String)
            MyBase.New("Provider " & provider & " not found")
        End Sub
    End Class
End Namespace
