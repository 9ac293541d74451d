' Holds one billing line and builds the SQL text that inserts it into the main table. Text fields
' are quoted through sqlescape, and numbers are written with a dot as the decimal separator.
Namespace Billing
Public Class InvoiceRow

    Enum objtype
        station = 1
        ricarica = 2
    End Enum
    Public Property type As objtype
    Public Property id As String
    Public Property customer_id As String
    Public Property itemid As String
    Public Property path As String
    Public Property pathdesc As String
    Public Property price As Double = 0
    Public Property quantity As Integer
    Public Property discountabs As Double = 0
    Public Property discountperc As Double = 0
    Public Property currency As String
    Public Property generated As Date
    Public Property vat As Double = 0
    Public Property invoiceid As Integer
    Public Property stations As String
    Public Function getsqlinsert() As String

        ' Format is followed by Replace, so a culture that uses a comma still yields a dot: price
        ' 1234.5 becomes 1234.50. The generated column gets today's date as yyyy-MM-dd, and type
        ' is written as its enum number.
        getsqlinsert = "insert into main (customer_id,itemid,path,pathdesc,price,quantity, discountabs,discountperc,currency,generated,vat,stations,type) VALUES (" &
            "'" & sqlescape(customer_id) & "','" & sqlescape(itemid) & "','" & sqlescape(path) & "','" & sqlescape(pathdesc) & "'," & Replace(Format(Me.price, "##0.00"), ",", ".") & "," & quantity & "," &
            Replace(Format(discountabs, "##0.00"), ",", ".") & "," &
            Replace(Format(discountperc, "##0.00"), ",", ".") & ",'" & sqlescape(Me.currency) & "','" & Now.ToString("yyyy-MM-dd") & "'," & vat & ",'" & sqlescape(stations) & "','" & type & "')"

    End Function

    Private Shared Function sqlescape(ByVal value As String) As String
        If value Is Nothing Then Return value
        ' Backslashes are doubled before quotes are, so it's becomes it''s and a\b becomes a\\b.
        ' Nothing passes straight through, and & then writes it as empty text between the quotes.
        Return Replace(Replace(value, "\", "\\"), "'", "''")
    End Function
End Class
End Namespace
