Imports System.IO
Imports DrariRen.Billing
Imports DrariRen.exceptions
Imports DrariRen.globalization
Imports Xunit

' Billing (R13): the invoice HTML and its local copy, the invoice row's insert on MariaDB, call rating,
' cart and price-list items.
Public Class BillingTests
    Implements IDisposable
    Private Const Cs As String = "server=127.0.0.1;port=3306;user id=drariren;password=drariren;database=drariren;SslMode=None"
    ''' <summary>
    ''' Each test instance gets its own temporary folder under a fresh GUID, and xUnit calls Dispose
    ''' after each test, so invoice files from one test never collide with another's.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "inv" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Deletes the folder and everything in it, including both HTML files the invoice wrote; the
    ''' existence check covers tests that never built an invoice.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub

    ' The invoice writes "<folder>\<name>" and "<folder>\_<name>" (backslashes, read under MONO_IOMAP=all).
    Private Function Build(inv As Invoice, name As String, ByRef doc As XElement, ByRef copy As String) As Invoice.invoicestruct
        ' BuildHtml writes into this folder, so it has to exist before the call.
        Directory.CreateDirectory(folder)
        ' The supplier is reached through the type rather than the instance, so it is shared
        ' state; it is set on every build so each test sees the same header whatever ran before.
        Invoice.supplier.name = "Acme Spa" : Invoice.supplier.address = "Via Po 2" : Invoice.supplier.city = "Torino"
        Invoice.supplier.country = "IT" : Invoice.supplier.vat = "IT999" : Invoice.supplier.logo = "acme.png"
        Invoice.supplier.paypalbusiness = "pay@acme.example"
        Dim res = inv.BuildHtml(folder & "\" & name)
        ' When BuildHtml reports an exception, nothing is read back and doc and copy keep what the
        ' caller passed, which is why the empty-invoice test can pass Nothing for both.
        If res.exception Is Nothing Then
            ' Loading with XElement requires the generated HTML to be well-formed XML; the
            ' underscore copy is only read as text.
            doc = XElement.Load(Path.Combine(folder, name))
            copy = File.ReadAllText(Path.Combine(folder, "_" & name))
        End If
        Return res
    End Function

    Private Shared Function Cell(doc As XElement, id As String) As String
        ' Finds the first element anywhere whose id attribute equals the given id; the
        ' null-conditional skips elements without an id, and First throws if none match, which
        ' fails the calling test.
        Return doc.Descendants().First(Function(t) t.Attribute("id")?.Value = id).Value
    End Function

    Private Shared Function NewInvoice(mode As paymentsmode, applyvat As Boolean) As Invoice
        ' The payment mode and the applyvat flag are what the two invoice tests vary: they drive
        ' the payment-mode and bank cells and whether VAT is added.
        Dim cust As New objects.customer With {.id = "77", .ragionesoc = "Rossi Srl", .leg_address = "Via Roma 1", .leg_zip = "00100",
            .leg_city = "Roma", .leg_region = "RM", .piva = "IT0123", .payment_mode = mode, .country_id = "1", .applyvat = applyvat}
        ' Only the id is set, with no number, so BuildHtml produces a pro forma whose document
        ' number is this id.
        Dim inv As New Invoice With {.id = "PF-9"}
        ' The date passed here is what appears in the expire cell.
        inv.Fill(cust, New bank With {.name = "Banca Uno", .zipcode = "20100", .city = "Milano", .country = "IT", .iban = "IT60X054", .swift = "BUNOITMM"},
                 New language With {.base = "it", .culture = "IT"}, New Date(2027, 1, 31))
        inv.rows.Add(New InvoiceRow With {.id = "1", .path = "39", .pathdesc = "Italia", .quantity = 3, .price = 10, .discountabs = 1.5, .vat = 22, .currency = "EUR"})
        inv.rows.Add(New InvoiceRow With {.id = "2", .path = "44", .pathdesc = "UK", .quantity = 1, .price = 100, .discountabs = 10, .vat = 22, .currency = "EUR"})
        Return inv
    End Function

    <Fact>
    Public Sub ProFormaByBankTransferHasAgreeingTotalsTheBankAndThePayPalButton()
        Dim doc As XElement = Nothing, copy As String = Nothing
        Dim res = Build(NewInvoice(paymentsmode.BANKTRANSFER, True), "PF9.html", doc, copy)
        Assert.Null(res.exception)
        ' Discounts are per unit: row 1 is 3 x 10 less 3 x 1.50, row 2 is 100 less 10; VAT 22% on what is left.
        Assert.Equal({"30,00", "4,50", "25,50", "22,00  %"}, {Cell(doc, "SUBTOT@1"), Cell(doc, "DISCOUNT@1"), Cell(doc, "TOTAL@1"), Cell(doc, "VAT@1")})
        Assert.Equal("90,00", Cell(doc, "TOTAL@2"))
        ' Worked totals: subtotals 30 + 100 = 130, discounts 4.50 + 10 = 14.50, taxable 25.50 + 90
        ' = 115.50, VAT 22% of 115.50 = 25.41, grand total 115.50 + 25.41 = 140.91.
        Assert.Equal({"130,00", "14,50", "25,41", "140,91"}, {Cell(doc, "sumtotal"), Cell(doc, "totaldiscount"), Cell(doc, "sumvat"), Cell(doc, "summaintotal")})
        Assert.Equal(140.91D, res.total)
        Assert.Equal("Fattura proforma", res.subject)
        Assert.Equal("Numero documento :PF-9", Cell(doc, "invoicenr"))
        Assert.Equal({"Acme Spa", "Rossi Srl", "00100 Roma RM"}, {Cell(doc, "suppliername"), Cell(doc, "customername"), Cell(doc, "customercity")})
        Assert.DoesNotContain(doc.Descendants("td"), Function(td) td.Value.StartsWith("["))
        ' With the Italian language passed to Fill, one header cell carries the Italian label for
        ' quantity.
        Assert.Contains(doc.Descendants("td"), Function(td) td.Value = "Q.tà")
        Assert.Equal({"31/01/2027", "Bonifico bancario"}, {Cell(doc, "expire"), Cell(doc, "paymentmode")})
        Assert.Equal({"Banca Uno 20100 Milano IT", "IT60X054"}, {Cell(doc, "bankdetails"), Cell(doc, "ibanorswift")})

        ' Builds a name-to-value map of the named inputs inside the PayPal cell; ToDictionary
        ' would throw on two inputs with the same name.
        Dim inputs = doc.Descendants("td").First(Function(t) t.Attribute("id")?.Value = "paypalbutton").Descendants("input") _
            .Where(Function(i) i.Attribute("name") IsNot Nothing).ToDictionary(Function(i) i.Attribute("name").Value, Function(i) i.Attribute("value")?.Value)
        ' The amount uses a decimal point, unlike the comma-formatted cells, and equals the grand
        ' total.
        Assert.Equal({"pay@acme.example", "140.91", "EUR", "PF-9"}, {inputs("business"), inputs("amount"), inputs("currency_code"), inputs("invoice")})
        Assert.Contains("http://invoices.example:8080/logos/acme.png", doc.ToString)
        ' The underscore copy differs from the main document: its PayPal cell is hidden and its
        ' logo is referenced under localhost instead of the invoice host.
        Assert.Contains("<td hidden id=""paypalbutton""", copy)
        Assert.Contains("http://localhost:8080/logos/acme.png", copy)
    End Sub

    <Fact>
    Public Sub NumberedInvoiceHasNoPayPalButtonAndOtherModesNoBank()
        Dim inv = NewInvoice(paymentsmode.NONE, False)
        ' Setting a number turns the document into a plain invoice: the subject loses "proforma"
        ' and the number replaces the id.
        inv.number = "12"
        Dim doc As XElement = Nothing, copy As String = Nothing
        Dim res = Build(inv, "F12.html", doc, copy)
        Assert.Null(res.exception)
        Assert.Equal("Fattura", res.subject)
        Assert.Equal("Numero documento :12", Cell(doc, "invoicenr"))
        Assert.Empty(doc.Descendants("form"))
        ' With payment mode NONE the bank cells show dashes and the IBAN/SWIFT header falls back
        ' to IBAN.
        Assert.Equal({"---", "---", "IBAN", "Nessuna"}, {Cell(doc, "bankdetails"), Cell(doc, "ibanorswift"), Cell(doc, "ibanorswiftHeader"), Cell(doc, "paymentmode")})
        ' With applyvat False no VAT is added, so the grand total is the taxable 115.50 and the
        ' zero amounts render without a leading digit.
        Assert.Equal({",00  %", ",00", "115,50"}, {Cell(doc, "VAT@1"), Cell(doc, "sumvat"), Cell(doc, "summaintotal")})
    End Sub

    <Fact>
    Public Sub InvoiceWithoutRowsFailsWithTotalMinusOne()
        Dim inv = NewInvoice(paymentsmode.BANKTRANSFER, True)
        ' With no rows, BuildHtml returns the exception in its result instead of throwing, and
        ' reports a total of -1.
        inv.rows.Clear()
        Dim res = Build(inv, "empty.html", Nothing, Nothing)
        Assert.Equal(-1D, res.total)
        Assert.IsType(Of ArgumentOutOfRangeException)(res.exception)
    End Sub

    <Fact>
    Public Sub InvoiceRowInsertWritesIntoMainOnMariaDB()
        Using db As New DrariRen.data.MySql(Cs)
            Assert.True(db.Open())
            ' The table is dropped and recreated from the main.sql script copied beside the test
            ' binaries, so each run starts with an empty table.
            db.InsertUpdate("DROP TABLE IF EXISTS main")
            db.InsertUpdate(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Billing", "main.sql")))
            ' Finally drops the table even when an assertion fails.
            Try
                ' The path holds a backslash and the description an apostrophe; the generated
                ' insert must bring both back unchanged.
                Dim row As New InvoiceRow With {.customer_id = "77", .itemid = "5", .path = "39\06", .pathdesc = "L'Aquila", .price = 1234.5, .quantity = 2,
                    .discountabs = 1.25, .discountperc = 10, .currency = "EUR", .vat = 22, .stations = "s1", .type = InvoiceRow.objtype.ricarica}
                Assert.Equal(1, db.InsertUpdate(row.getsqlinsert()))
                Dim r = db.DoQuery("SELECT * FROM main", "main").Rows.Cast(Of DataRow).Single
                Assert.Equal({"77", "5", "39\06", "L'Aquila", "EUR", "s1"}, {r("customer_id"), r("itemid"), r("path"), r("pathdesc"), r("currency"), r("stations")}.Select(Function(v) CStr(v)))
                Assert.Equal({1234.5D, 1.25D, 10D}, {CDec(r("price")), CDec(r("discountabs")), CDec(r("discountperc"))})
                ' The ricarica row type is stored as the integer 2.
                Assert.Equal({2, 2}, {CInt(r("quantity")), CInt(r("type"))})
                Assert.Equal(22.0, CDbl(r("vat")))
                Assert.Equal(Date.Today, CDate(r("generated")))
            Finally
                db.InsertUpdate("DROP TABLE main")
            End Try
        End Using
    End Sub

    Private Shared Function Prices() As Calls.PriceLlist
        Dim pl As New Calls.PriceLlist
        pl.add(New Calls.Item With {.idlistino = "L1", .provider_name = "P1", .path = "39", .price = 0.1, .cost = 0.05})
        pl.add(New Calls.Item With {.idlistino = "L1", .provider_name = "P1", .path = "393", .price = 0.25, .cost = 0.15})
        pl.add(New Calls.Item With {.idlistino = "L1", .provider_name = "P1", .path = "3906", .price = 0.08, .cost = 0.03})
        ' Second L1 entry for prefix 39; the rate tests still expect 0.1 for a 39 number, so this
        ' later duplicate does not replace the first.
        pl.add(New Calls.Item With {.idlistino = "L1", .provider_name = "P1", .path = "39", .price = 9, .cost = 9})
        pl.add(New Calls.Item With {.idlistino = "L2", .provider_name = "P2", .path = "3906", .price = 0.07, .cost = 0.02})
        pl.add(New Calls.Item With {.idlistino = "L1", .provider_name = "P1", .path = "1", .price = 0.02, .cost = 0.01})
        Return pl
    End Function

    <Fact>
    Public Sub PriceListRatesANumberByItsLongestPrefix()
        Dim pl = Prices()
        ' The leading 00 is ignored and the longest matching prefix wins: 393 beats 39, giving
        ' 0.25; below, +3906… matches 3906 and 3902… only 39.
        Assert.Equal(0.25, pl.getrate("00393471234567", "L1"))
        Assert.Equal(0.08, pl.getrate("+390612345", "L1"))
        Assert.Equal(0.1, pl.getrate("39021234", "L1"))
        Assert.Equal("3906", pl.getratecomplete("00390612345", "L1").path)
        ' getcost looks up by provider name and returns the cost column, here 0.15 for prefix 393.
        Assert.Equal(0.15, pl.getcost("+393471234567", "P1"))
        Assert.Equal(0.05, pl.getcost("0039021234", "P1"))
        ' A one-digit country code.
        Assert.Equal(0.02, pl.getrate("0012125551234", "L1"))
        Assert.Equal("1", pl.getratecomplete("+12125551234", "L1").path)
        Assert.Equal(0.01, pl.getcost("12125551234", "P1"))
    End Sub

    <Fact>
    Public Sub PriceListThrowsItsNotFoundExceptions()
        Dim pl = Prices()
        ' An unknown list raises the price-list exception; a known list with no matching prefix
        ' raises the rate exception instead.
        Assert.Throws(Of PricelistNotFoundException)(Function() pl.getrate("39021234", "L9"))
        Assert.Throws(Of RateNotFoundException)(Function() pl.getrate("0044201234", "L1"))
        ' L2 holds only 3906, and 3912345 does not start with it.
        Assert.Throws(Of RateNotFoundException)(Function() pl.getratecomplete("3912345", "L2"))
        Assert.Throws(Of ProviderNotFoundException)(Function() pl.getcost("39021234", "P9"))
        Assert.Throws(Of RateNotFoundException)(Function() pl.getcost("+44201234", "P2"))
    End Sub

    <Fact>
    Public Sub CartAndPriceListItemsComputeTheirTotals()
        Dim k As New kart.item("5", "39", "Italia", InvoiceRow.objtype.station, "77", 3, 10, 2, 0, "EUR")
        ' Three units at 10 give a pre-total of 30; taking 2 off each unit gives a net of 3 × 8 =
        ' 24.
        Assert.Equal({30.0, 24.0}, {k.pretotal, k.netto})
        ' The end price is the price less the absolute discount: 10 − 2 = 8.
        Assert.Equal(8.0, New listini.item With {.price = 10, .discountabs = 2}.endprice)
    End Sub
End Class
