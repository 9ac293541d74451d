' Renders an invoice as an HTML page with LINQ to XML and writes it to disk twice. Fill copies
' customer data, the bank, the language and the due date onto the invoice. The private language is
' set in this class only by Fill, and BuildHtml needs it to build the culture for number and date
' formats and for resource lookups, so Fill must run first. BuildHtml builds tables whose cells
' carry ids and bracketed placeholder keys, then fills them by id with supplier, customer, row,
' total and payment data, and finally localizes any remaining bracketed cell text. Failures are
' not thrown to the caller; they come back inside invoicestruct with total set to -1.
Imports System.IO
Imports System.Xml.Linq
Imports System.Text
Imports System.Globalization
Imports DrariRen.globalization

Namespace Billing
    Partial Public Class Invoice
        Inherits base

        ''' <summary>
        ''' Shared properties, so one set of supplier data serves every invoice in the process.
        ''' BuildHtml reads name, address, city, country and vat into the header cells, logo into
        ''' the image source, and paypalbusiness for the payment button. city is also reused as the
        ''' place in the date line.
        ''' </summary>
        Public Class supplier
            Public Shared Property name As String
            Public Shared Property address As String
            Public Shared Property city As String
            Public Shared Property country As String
            Public Shared Property vat As String
            Public Shared Property logo As String
            Public Shared Property paypalbusiness As String
        End Class

        ''' <summary>
        ''' Result of BuildHtml: subject and total are filled on success, while on failure exception
        ''' holds the caught error and total is -1, so callers check these fields instead of
        ''' catching.
        ''' </summary>
        Public Structure invoicestruct
            Public total As Decimal
            Public subject As String
            Public exception As Exception
            Public invoicenr As String
        End Structure

        Public Structure emitter
            Public ouraddress As String
            Public ourname As String
            Public ourcity As String
            Public ourcountry As String
            Public ourvat As String
        End Structure


        ''' <summary>
        ''' Copies the customer's legal and operating address, VAT number, country id and payment
        ''' preferences onto the invoice, then stores the bank, the language and the due date that
        ''' BuildHtml later reads.
        ''' </summary>
        Public Sub Fill(customer As objects.customer, _bank As bank, _language As language, expire As Date)
            With customer
                Me.customer_id = .id
                Me.ragionesoc = .ragionesoc
                Me.leg_address = .leg_address
                Me.leg_city = .leg_city
                Me.leg_region = .leg_region
                Me.leg_zip = .leg_zip
                Me.op_address = .op_address
                Me.op_city = .op_city
                Me.op_region = .op_region
                Me.op_zip = .op_zip
                Me.piva = .piva
                ' The customer's payment mode is taken only when the invoice still has NONE, so a
                ' mode set on the invoice before Fill is kept.
                If Me.payment_mode = paymentsmode.NONE Then Me.payment_mode = .payment_mode
                ' CInt converts whatever type the customer's country_id has; a value that cannot
                ' be converted throws here, before any field after it is copied.
                Me.country_id = CInt(.country_id)
                Me.useswift = .useswift
                Me.dayofpayment = .dayofpayment
                Me.applyvat = .applyvat
            End With
            ' Only BuildHtml's BANKTRANSFER branch dereferences bank, so for other payment modes a
            ' Nothing bank is never touched.
            Me.bank = _bank
            ' Must not be Nothing: BuildHtml builds its CultureInfo from language.base and
            ' language.culture as its first step after the skeleton.
            Me.language = _language
            ' Due date shown in the payment table, formatted with the invoice culture.
            Me.expire = expire
        End Sub

        ''' <summary>
        ''' Held as a string, but BuildHtml treats Nothing or zero as a proforma invoice, which
        ''' changes the title, which number is printed and whether the payment button appears.
        ''' </summary>
        Public Property number As String
        Public Property created As Date
        ''' <summary>
        ''' No format provider is passed, so the month abbreviation follows the current thread
        ''' culture, not the invoice language.
        ''' </summary>
        Public ReadOnly Property strcreated As String
            Get
                Return Me.created.ToString("dd MMM yyyy")
            End Get
        End Property
        Public Property expire As Date
        ''' <summary>
        ''' Same day-month-year pattern as strcreated, applied to the due date, again in the thread
        ''' culture.
        ''' </summary>
        Public ReadOnly Property strpaymentexpiere As String
            Get
                Return Me.expire.ToString("dd MMM yyyy")
            End Get
        End Property
        ''' <summary>
        ''' Defaults to "0" so an invoice that has not been through Fill still carries a customer
        ''' id.
        ''' </summary>
        Public Property customer_id As String = "0"

        Public Property reseller_id As String = "0"
        ''' <summary>
        ''' Starts at NONE, which is the value Fill treats as "not chosen yet".
        ''' </summary>
        Public Property payment_mode As paymentsmode = paymentsmode.NONE
        Public Property bank As bank
        Public Property applyvat As Boolean
        Public Property total As Double
        Public Property currency As String
        Public Property subject As String
        Public Property payed As Boolean
        Public Property receipt As Date
        ''' <summary>
        ''' Declared without a type, so it returns Object; it yields the localized yes or no string
        ''' depending on payed.
        ''' </summary>
        Public ReadOnly Property strpayed
            Get
                If Me.payed Then Return resources.strings.SI Else Return resources.strings.NO
            End Get
        End Property
        ''' <summary>
        ''' Defaults to the invoice host base address used elsewhere in this file.
        ''' </summary>
        Public Property urlfattura As String = "http://invoices.example"
        'cliente
        Public Property ragionesoc As String
        Public Property piva As String
        Public Property leg_address As String
        Public Property leg_zip As String
        Public Property leg_city As String
        Public Property leg_region As String
        Public Property leg_country As String
        Public Property op_address As String
        Public Property op_zip As String
        Public Property op_city As String
        Public Property op_region As String
        ''' <summary>
        ''' Created empty with the invoice, so BuildHtml can loop over it without a null check; each
        ''' entry becomes one details row.
        ''' </summary>
        Public Property rows As New List(Of InvoiceRow)
        ''' <summary>
        ''' These private fields are set by Fill; BuildHtml reads useswift to pick SWIFT or IBAN and
        ''' language for the culture.
        ''' </summary>
        Private Property country_id As Integer
        Private Property useswift As Boolean
        Private Property dayofpayment As Integer
        Private Property language As language

        Const TABLE_DETAILS As Integer = 2
        Const TABLE_TOTAL As Integer = 3
        Const TABLE_PAYMENTS As Integer = 4
        Const TABLE_BANK As Integer = 5

        ''' <summary>
        ''' Builds the invoice page, writes it to filename and to a sibling file whose name gains a
        ''' leading underscore, and returns the subject and the grand total. The order matters: the
        ''' skeleton is assembled first, the rows and values are filled by id, and only then is
        ''' bracketed cell text localized, so data written by id never goes through the lookup
        ''' unless it itself looks like a bracketed key.
        ''' </summary>
        Public Function BuildHtml(filename As String) As invoicestruct
            ' The empty namespace makes every element a plain HTML name with no xmlns, which the
            ' later LocalName queries and the body and table axis lookup rely on.
            Dim ns As XNamespace = XNamespace.Get("")
            Dim res As New invoicestruct
            ' Logged before the Try, so a start entry exists even for builds that fail.
            Me.BuildLog(logs.Level.notice, "Start to build html of " & filename, "invoicebuild")
            ' Every exception from here on is caught below and returned in res rather than
            ' rethrown.
            Try
                Dim key As String
                Dim localised As String

                Dim html As New XElement(ns + "html")
                Dim html_head As New XElement(ns + "head")
                ' The title stays empty; nothing later fills it.
                Dim html_head_title As XElement = New XElement(ns + "title", "")
                ' Positions use absolute millimetre offsets for a fixed page layout, and each
                ' class name matches one set on the elements built below. total and bank have no
                ' top here because BuildHtml sets it inline from the row count.
                Dim html_head_style As XElement = New XElement(ns + "style", New XAttribute(ns + "type", "text/css"),
                        ControlChars.Lf & "        .company" &
                        ControlChars.Lf & "        {" &
                        ControlChars.Lf & "            position:absolute;" &
                        ControlChars.Lf & "            width: 60mm;" &
                        ControlChars.Lf & "            top:0mm;" &
                        ControlChars.Lf & "            left:0mm;" &
                        ControlChars.Lf & "         }" &
                        ControlChars.Lf & "        .companyrows" &
                        ControlChars.Lf & "        {" &
                        ControlChars.Lf & "            font-family: Verdana; " &
                        ControlChars.Lf & "            font-size: x-small; " &
                        ControlChars.Lf & "            font-weight: normal; " &
                        ControlChars.Lf & "            font-style: italic;" &
                        ControlChars.Lf & "            color:Gray;" &
                        ControlChars.Lf & "        }" &
                        ControlChars.Lf & "        .subject" &
                        ControlChars.Lf & "        {" &
                        ControlChars.Lf & "            position:absolute;" &
                        ControlChars.Lf & "            top:10mm;" &
                        ControlChars.Lf & "            left:60mm;" &
                        ControlChars.Lf & "            width:110mm;" &
                        ControlChars.Lf & "            font-family: Verdana;" &
                        ControlChars.Lf & "            vertical-align:middle;" &
                        ControlChars.Lf & "            text-align:center;" &
                        ControlChars.Lf & "            color:#808080;" &
                        ControlChars.Lf & "        }" &
                        ControlChars.Lf & "        .destcompany" &
                        ControlChars.Lf & "        {" &
                        ControlChars.Lf & "            position:absolute;" &
                        ControlChars.Lf & "            left: 110mm;" &
                        ControlChars.Lf & "            top: 40mm;" &
                        ControlChars.Lf & "            width:60mm; " &
                        ControlChars.Lf & "        }" &
                        ControlChars.Lf & "        .details" &
                        ControlChars.Lf & "        {" &
                        ControlChars.Lf & "            position:absolute;" &
                        ControlChars.Lf & "            top:100mm;" &
                        ControlChars.Lf & "            left:3mm;" &
                        ControlChars.Lf & "            width:170mm;" &
                        ControlChars.Lf & "            border:  thin inset #808080;" &
                        ControlChars.Lf & "                   }" &
                        ControlChars.Lf & "        .detailheaders" &
                        ControlChars.Lf & "        {" &
                        ControlChars.Lf & "          font-size:3mm;" &
                        ControlChars.Lf & "           border:  medium solid black;" &
                        ControlChars.Lf & "           background-color:#C0C0C0; " &
                        ControlChars.Lf & "" &
                        ControlChars.Lf & "        }" &
                        ControlChars.Lf & "        .detailsheadercell" &
                        ControlChars.Lf & "        {" &
                        ControlChars.Lf & "            border-style: hidden solid solid hidden; border-width: thin; border-color: #000000" &
                        ControlChars.Lf & "        }" &
                        ControlChars.Lf & "        .detailsrow" &
                        ControlChars.Lf & "        {" &
                        ControlChars.Lf & "            font-family: Verdana;" &
                        ControlChars.Lf & "            font-size:2mm;" &
                        ControlChars.Lf & "            border-style: hidden solid solid hidden; border-width: thin; border-color: Black;" &
                        ControlChars.Lf & "        }" &
                        ControlChars.Lf & "        .invoiceparams" &
                        ControlChars.Lf & "        {" &
                        ControlChars.Lf & "            position:absolute;" &
                        ControlChars.Lf & "            left:0mm;" &
                        ControlChars.Lf & "            top:90mm;" &
                        ControlChars.Lf & "            width:170mm;" &
                        ControlChars.Lf & "            font-family: Verdana;" &
                        ControlChars.Lf & "            font-size:3mm;" &
                        ControlChars.Lf & "        }" &
                        ControlChars.Lf & "        .total" &
                        ControlChars.Lf & "        {" &
                        ControlChars.Lf & "            position:absolute;" &
                        ControlChars.Lf & "            left:73mm;" &
                        ControlChars.Lf & "            width:100mm;" &
                        ControlChars.Lf & "            font-family: Verdana;" &
                        ControlChars.Lf & "            font-size:3mm;" &
                        ControlChars.Lf & "            border:  thin inset #808080;" &
                        ControlChars.Lf & "         }" &
                        ControlChars.Lf & "         .totalheader" &
                        ControlChars.Lf & "         {" &
                        ControlChars.Lf & "         border-style: hidden solid solid hidden; border-width: thin; border-color: #000000;" &
                        ControlChars.Lf & "         background-color:#C0C0C0; " &
                        ControlChars.Lf & "         font-weight: bold;" &
                        ControlChars.Lf & "         }" &
                        ControlChars.Lf & "         .totalcell" &
                        ControlChars.Lf & "         {" &
                        ControlChars.Lf & "         border-style: hidden solid solid hidden; border-width: thin; border-color: #000000;" &
                        ControlChars.Lf & "         }" &
                        ControlChars.Lf & "         .bank" &
                        ControlChars.Lf & "         {" &
                        ControlChars.Lf & "            position:absolute;" &
                        ControlChars.Lf & "            left:3mm;" &
                        ControlChars.Lf & "            width:170mm;" &
                        ControlChars.Lf & "            font-family: Verdana;" &
                        ControlChars.Lf & "            font-size:3mm;" &
                        ControlChars.Lf & "            border:  thin inset #808080;" &
                        ControlChars.Lf & "            font-weight: bold;" &
                        ControlChars.Lf & "         }" &
                        ControlChars.Lf & "         .bankdetailsrow" &
                        ControlChars.Lf & "         {" &
                        ControlChars.Lf & "            font-family: Verdana;" &
                        ControlChars.Lf & "            font-size:3mm;" &
                        ControlChars.Lf & "            border-style: hidden solid solid hidden; border-width: thin; border-color: Black;" &
                        ControlChars.Lf & "         }" &
                        ControlChars.Lf & "        ")
                ' Title and style go into head before body is attached, so head precedes body in
                ' the output.
                html_head.Add(html_head_title)
                html_head.Add(html_head_style)
                html.Add(html_head)
                ' The company table is the first child of body, so the first image under a body
                ' table is the logo the logo swap below looks for.
                Dim html_body As New XElement(ns + "body")
                Dim html_companytable As New XElement(ns + "table", New XAttribute(ns + "class", "company"))
                Dim html_companytable_tr As New XElement(ns + "tr")
                Dim html_companytable_tr_td As New XElement(ns + "td")
                ' The file name at the end of this source is the part replaced by supplier.logo
                ' when one is set.
                Dim html_companytable_tr_td_logo = New XElement(ns + "img", New XAttribute(ns + "alt", ""), New XAttribute(ns + "src", "http://invoices.example:8080/logos/logoforinvoices.png"))
                Dim html_companytable_rag_tr As New XElement(ns + "tr")
                Dim html_companytable_rag_tr_td As New XElement(ns + "td")
                ' Each supplier cell gets an id so it can be found and overwritten later; its
                ' bracketed text is only a marker until then.
                html_companytable_rag_tr_td.Add(New XAttribute(ns + "id", "suppliername"))
                html_companytable_rag_tr_td.Add(New XAttribute(ns + "class", "companyrows"))
                html_companytable_rag_tr_td.Add("[COMPANYNAME]")
                Dim html_companytable_indirizzo_tr As New XElement(ns + "tr")
                Dim html_companytable_indirizzo_tr_td As New XElement(ns + "td")
                html_companytable_indirizzo_tr_td.Add(New XAttribute(ns + "id", "supplieraddress"))
                html_companytable_indirizzo_tr_td.Add(New XAttribute(ns + "class", "companyrows"))
                html_companytable_indirizzo_tr_td.Add("[COMPANYADDRESS]")
                Dim html_companytable_comune_tr As New XElement(ns + "tr")
                Dim html_companytable_comune_tr_td As New XElement(ns + "td")
                html_companytable_comune_tr_td.Add(New XAttribute(ns + "id", "suppliercity"))
                html_companytable_comune_tr_td.Add(New XAttribute(ns + "class", "companyrows"))
                html_companytable_comune_tr_td.Add("[COMPANYCITY]")
                Dim html_companytable_nazione_tr As New XElement(ns + "tr")
                Dim html_companytable_nazione_tr_td As New XElement(ns + "td")
                html_companytable_nazione_tr_td.Add(New XAttribute(ns + "id", "suppliercountry"))
                html_companytable_nazione_tr_td.Add(New XAttribute(ns + "class", "companyrows"))
                html_companytable_nazione_tr_td.Add("[COMPANYCOUNTRY]")
                Dim html_companytable_piva_tr As New XElement(ns + "tr")
                Dim html_companytable_piva_tr_td As New XElement(ns + "td")
                html_companytable_piva_tr_td.Add(New XAttribute(ns + "id", "suppliervat"))
                html_companytable_piva_tr_td.Add(New XAttribute(ns + "class", "companyrows"))
                ' VAT number cell; like the other supplier cells it is filled directly from
                ' supplier, so its placeholder never reaches the localization pass.
                html_companytable_piva_tr_td.Add("[COMPANYVAT]")
                'construct of the company table
                ' company -->logo
                ' companyname 

                html_companytable_tr_td.Add(html_companytable_tr_td_logo)
                ' Logo row first, then name, address, city, country and VAT rows, one cell each,
                ' in the order appended below.
                html_companytable_tr.Add(html_companytable_tr_td)
                ' The logo row is added to the table before the data rows, so it renders at the
                ' top of the company block.
                html_companytable.Add(html_companytable_tr)

                'companyname
                html_companytable_rag_tr.Add(html_companytable_rag_tr_td)
                ' Company name row, placed right under the logo.
                html_companytable.Add(html_companytable_rag_tr)
                'supplieraddress
                html_companytable_indirizzo_tr.Add(html_companytable_indirizzo_tr_td)
                ' Address row follows the name.
                html_companytable.Add(html_companytable_indirizzo_tr)
                'suppliercity
                html_companytable_comune_tr.Add(html_companytable_comune_tr_td)
                ' City row follows the address.
                html_companytable.Add(html_companytable_comune_tr)
                'suppliercountry
                html_companytable_nazione_tr.Add(html_companytable_nazione_tr_td)
                ' Country row follows the city.
                html_companytable.Add(html_companytable_nazione_tr)
                'supplier vat number
                html_companytable_piva_tr.Add(html_companytable_piva_tr_td)
                ' VAT row is the last one in the company block.
                html_companytable.Add(html_companytable_piva_tr)
                ' Attached now, before the other blocks, which keeps the company table first
                ' inside body.
                html_body.Add(html_companytable)


                ' Subject heading; its text is replaced later with the localized invoice or
                ' proforma title.
                Dim html_invoicetitle As New XElement(ns + "h1",
                                  New XAttribute(ns + "id", "subject"),
                                  New XAttribute(ns + "class", "subject"), "[SUBJECT]")
                ' Recipient block; each row's cell is found later by its customer id and
                ' overwritten.
                Dim html_destcompany As New XElement(ns + "table",
                                             New XAttribute(ns + "id", "destcustomer"),
                                             New XAttribute(ns + "class", "destcompany"))
                ' Name row; its cell is filled from ragionesoc.
                Dim html_destcompany_name As New XElement(ns + "tr")
                ' Placeholder for the customer name, overwritten by id.
                Dim html_destcompany_name_td As New XElement(ns + "td",
                                                     New XAttribute(ns + "id", "customername"),
                                                     "[DESTCOMPANY]")
                ' Address row, filled from the legal address.
                Dim html_destcompany_address As New XElement(ns + "tr")
                Dim html_destcompany_address_td As New XElement(ns + "td",
                                                     New XAttribute(ns + "id", "customeraddress"),
                                                     "[DESTADDRESS]")
                ' City row; gets zip, city and region joined by spaces.
                Dim html_destcompany_address1 As New XElement(ns + "tr")
                Dim html_destcompany_address1_td As New XElement(ns + "td",
                                                     New XAttribute(ns + "id", "customercity"),
                                                     "[DESTCITY]")
                ' Country row; empty when leg_country is Nothing.
                Dim html_destcompany_nazione As New XElement(ns + "tr")
                Dim html_destcompany_nazione_td As New XElement(ns + "td",
                                                     New XAttribute(ns + "id", "customercountry"),
                                                     "[DESTCOUNTRY]")
                ' VAT row, filled from piva.
                Dim html_destcompany_piva As New XElement(ns + "tr")
                Dim html_destcompany_piva_td As New XElement(ns + "td",
                                                     New XAttribute(ns + "id", "customervat"),
                                                     "[VATNR]")


                ' One-row table holding the document number cell and the date cell.
                Dim html_invoiceparams As New XElement(ns + "table",
                                           New XAttribute(ns + "id", "invoiceparams"),
                                           New XAttribute(ns + "class", "invoiceparams"))
                ' Both parameter cells sit in this single row, number first, date second.
                Dim html_invoiceparams_tr As New XElement(ns + "tr")
                ' Gets the localized document-number label followed by the number, or by the id on
                ' a proforma.
                Dim html_invoiceparams_nr_td As New XElement(ns + "td",
                                                   New XAttribute(ns + "id", "invoicenr"),
                                                   "[INVOICENR]")
                ' Gets the supplier city and today's date.
                Dim html_invoiceparams_date_td As New XElement(ns + "td",
                                                     New XAttribute(ns + "id", "date"),
                                                     "[DATE]")

                ' Details table; the header row is added now and one row per invoice line is
                ' appended later to this same element.
                Dim html_details As New XElement(ns + "table",
                                         New XAttribute(ns + "id", "details"),
                                         New XAttribute(ns + "class", "details"),
                                         New XAttribute("cellspacing", "0"))
                ' The bracketed header texts are resource keys without brackets, localized at the
                ' end of the build.
                Dim html_detailheaders As New XElement(ns + "tr", New XAttribute(ns + "class", "detailheaders"))
                ' Header for the product code column.
                Dim html_detailheaders_productcode As New XElement(ns + "td",
                                                               New XAttribute(ns + "class", "detailsheadercell"),
                                                               "[HPRODUCTCODE]")
                ' Header for the description column.
                Dim html_detailheaders_desc As New XElement(ns + "td",
                                                          New XAttribute(ns + "class", "detailsheadercell"),
                                                          "[HDESC]")
                ' Header for the quantity column.
                Dim html_detailheaders_Q As New XElement(ns + "td",
                                                                    New XAttribute(ns + "class", "detailsheadercell"),
                                                                    "[HQ]")
                ' Header for the unit price column.
                Dim html_detailheaders_Up As New XElement(ns + "td",
                                                          New XAttribute(ns + "class", "detailsheadercell"),
                                                          "[HUNITPRICE]")
                ' Header for the subtotal column.
                Dim html_detailheaders_subtot As New XElement(ns + "td",
                                                          New XAttribute(ns + "class", "detailsheadercell"),
                                                          "[HSUBTOT]")
                ' Header for the discount column.
                Dim html_detailheaders_disc As New XElement(ns + "td",
                                                         New XAttribute(ns + "class", "detailsheadercell"),
                                                         "[HDISCOUNT]")
                ' Header for the line total column.
                Dim html_detailheaders_TOT As New XElement(ns + "td",
                                                       New XAttribute(ns + "class", "detailsheadercell"),
                                                       "[TOTAL]")
                ' Header for the VAT percent column.
                Dim html_detailheaders_vat As New XElement(ns + "td",
                                                   New XAttribute(ns + "class", "detailsheadercell"),
                                                   "[HVAT]")



                ' Builds the recipient block in the order name, address, city, country, VAT.
                html_destcompany_name.Add(html_destcompany_name_td)
                ' Name row appended first.
                html_destcompany.Add(html_destcompany_name)
                ' Address cell placed in its row.
                html_destcompany_address.Add(html_destcompany_address_td)
                ' Address row appended second.
                html_destcompany.Add(html_destcompany_address)
                ' City cell placed in its row.
                html_destcompany_address1.Add(html_destcompany_address1_td)
                ' City row appended third.
                html_destcompany.Add(html_destcompany_address1)
                ' Country cell placed in its row.
                html_destcompany_nazione.Add(html_destcompany_nazione_td)
                ' Country row appended fourth.
                html_destcompany.Add(html_destcompany_nazione)
                ' VAT cell placed in its row.
                html_destcompany_piva.Add(html_destcompany_piva_td)
                ' VAT row appended last.
                html_destcompany.Add(html_destcompany_piva)

                ' Number cell first, date cell second, in the same row.
                html_invoiceparams_tr.Add(html_invoiceparams_nr_td)
                ' Date cell placed after the number cell.
                html_invoiceparams_tr.Add(html_invoiceparams_date_td)
                ' The single row becomes the whole parameters table.
                html_invoiceparams.Add(html_invoiceparams_tr)

                ' Header cells are appended in the same column order as the cells of each details
                ' row below; keeping the two orders equal keeps the columns aligned.
                html_detailheaders.Add(html_detailheaders_productcode)
                ' Description header is the second column.
                html_detailheaders.Add(html_detailheaders_desc)
                ' Quantity header is the third column.
                html_detailheaders.Add(html_detailheaders_Q)
                ' Unit price header is the fourth column.
                html_detailheaders.Add(html_detailheaders_Up)
                ' Subtotal header is the fifth column.
                html_detailheaders.Add(html_detailheaders_subtot)
                ' Discount header is the sixth column.
                html_detailheaders.Add(html_detailheaders_disc)
                ' Line total header is the seventh column.
                html_detailheaders.Add(html_detailheaders_TOT)
                ' VAT header is the last column.
                html_detailheaders.Add(html_detailheaders_vat)
                ' The header row becomes the first child of the details table.
                html_details.Add(html_detailheaders)

                ' Body order after the company table: subject, recipient, parameters, details.
                html_body.Add(html_invoicetitle)
                ' Recipient block follows the subject.
                html_body.Add(html_destcompany)
                ' Parameters follow the recipient block.
                html_body.Add(html_invoiceparams)
                ' Details table is the last block inside body.
                html_body.Add(html_details)
                ' body goes in after head, completing the document skeleton.
                html.Add(html_body)

                ' When supplier.logo is Nothing the default image file name in the src stays
                ' unchanged.
                If supplier.logo IsNot Nothing Then
                    ' Replaces only the file-name part of the first image's src inside a body
                    ' table, keeping the host and path in front of it.
                    html.<body>.<table>...<img>(0).Attributes("src")(0).Value = Replace(html.<body>.<table>...<img>(0).Attributes("src")(0).Value, "logoforinvoices.png", supplier.logo)
                End If

                ' The inline top of 100mm is a starting value; it is overwritten further down with
                ' a value that grows with the number of rows.
                Dim html_totals As New XElement(ns + "table",
                                            New XAttribute(ns + "id", "totals"),
                                            New XAttribute(ns + "class", "total"),
                                               New XAttribute("cellspacing", "0"),
                                               New XAttribute("style", "top:100mm"))
                ' Four rows follow: net total, discounts, VAT and amount to pay, each a localized
                ' header cell plus a right-aligned value cell with an id.
                Dim html_TOTALS_detailrow_NOVAT As New XElement(ns + "tr")
                ' Header for the pre-discount net total.
                Dim html_TOTALS_detailrow_NOVAT_header_td As New XElement(ns + "td",
                                                                          New XAttribute(ns + "class", "totalheader"),
                                                                          "[TOTALNOVAT]")
                ' Value cell filled from supTot.
                Dim html_TOTALS_detailrow_NOVAT_value_td As New XElement(ns + "td",
                                                                         New XAttribute(ns + "id", "sumtotal"),
                                                                         New XAttribute(ns + "class", "totalcell"),
                                                                         New XAttribute(ns + "align", "right"),
                                                                         "")

                ' Discounts row.
                Dim html_TOTALS_detailrow_discounts As New XElement(ns + "tr")
                ' Header for the total of all discounts.
                Dim html_TOTALS_detailrow_discounts_header_td As New XElement(ns + "td",
                                                                              New XAttribute(ns + "class", "totalheader"),
                                                                              "[DISCOUNTS]")
                ' Value cell filled from totDiscounts.
                Dim html_TOTALS_detailrow_discounts_value_td As New XElement(ns + "td",
                                                                         New XAttribute(ns + "id", "totaldiscount"),
                                                                         New XAttribute(ns + "class", "totalcell"),
                                                                         New XAttribute(ns + "align", "right"),
                                                                         "")

                ' VAT row.
                Dim html_TOTALS_detailrow_VAT As New XElement(ns + "tr")
                ' Header for the VAT total.
                Dim html_TOTALS_detailrow_VAT_header_td As New XElement(ns + "td",
                                                                         New XAttribute(ns + "class", "totalheader"),
                                                                         "[TOTALVAT]")
                ' Value cell filled from the accumulated VAT.
                Dim html_TOTALS_detailrow_vat_value_td As New XElement(ns + "td",
                                                                         New XAttribute(ns + "id", "sumvat"),
                                                                         New XAttribute(ns + "class", "totalcell"),
                                                                         New XAttribute(ns + "align", "right"),
                                                                         "")
                ' Amount to pay row.
                Dim html_TOTALS_detailrow_total As New XElement(ns + "tr")
                ' Header for the amount to pay.
                Dim html_TOTALS_detailrow_total_header_td As New XElement(ns + "td",
                                                                          New XAttribute(ns + "class", "totalheader"),
                                                                          "[TOTALTOPAY]")
                ' The only value cell styled bold, marking the amount to pay.
                Dim html_TOTALS_detailrow_total_value_td As New XElement(ns + "td",
                                                                         New XAttribute(ns + "id", "summaintotal"),
                                                                         New XAttribute(ns + "class", "totalcell"),
                                                                         New XAttribute(ns + "style", "font-weight: bold"),
                                                                         New XAttribute(ns + "align", "right"),
                                                                         "")

                ' Each row gets its header cell before its value cell, so labels sit on the left.
                html_TOTALS_detailrow_NOVAT.Add(html_TOTALS_detailrow_NOVAT_header_td)
                ' Net total value goes next to its label.
                html_TOTALS_detailrow_NOVAT.Add(html_TOTALS_detailrow_NOVAT_value_td)
                ' Net total row appended first.
                html_totals.Add(html_TOTALS_detailrow_NOVAT)
                ' Discounts label placed first in its row.
                html_TOTALS_detailrow_discounts.Add(html_TOTALS_detailrow_discounts_header_td)
                ' Discounts value goes next to its label.
                html_TOTALS_detailrow_discounts.Add(html_TOTALS_detailrow_discounts_value_td)
                ' Discounts row appended second.
                html_totals.Add(html_TOTALS_detailrow_discounts)
                ' VAT label placed first in its row.
                html_TOTALS_detailrow_VAT.Add(html_TOTALS_detailrow_VAT_header_td)
                ' VAT value goes next to its label.
                html_TOTALS_detailrow_VAT.Add(html_TOTALS_detailrow_vat_value_td)
                ' VAT row appended third.
                html_totals.Add(html_TOTALS_detailrow_VAT)
                ' Amount to pay label placed first in its row.
                html_TOTALS_detailrow_total.Add(html_TOTALS_detailrow_total_header_td)
                ' Amount to pay value goes next to its label.
                html_TOTALS_detailrow_total.Add(html_TOTALS_detailrow_total_value_td)
                ' Amount to pay row appended last.
                html_totals.Add(html_TOTALS_detailrow_total)


                ' With base "it" and culture "IT" this makes the it-IT culture, which decides the
                ' decimal separator and date patterns below; an unrecognised name makes the
                ' constructor throw, which lands in the Catch.
                Dim info_supplier = New CultureInfo(Me.language.base & "-" & Me.language.culture)
                ' Despite its name this selects the details table itself, so the rows built in the
                ' loop are appended to that table.
                Dim templaterow = (From el In html.Descendants() Where (el.Name.LocalName) = "table" And el.Attribute("id") = "details" Select el)(0)

                ' supTot sums quantity × price before discounts, totDiscounts sums discountabs ×
                ' quantity, and VAT sums per-row tax only while applyvat is set.
                Dim supTot, totDiscounts As Double
                totDiscounts = 0
                supTot = 0
                ' Declared as Double from the 0.0 literal, like the other two accumulators.
                Dim VAT = 0.0
                ' Inside this With, the bare .Add below appends to the details table.
                With templaterow
                    Dim newrow As XElement
                    Dim col As XElement
                    ' An empty rows list leaves the details table with only its header and all
                    ' three accumulators at zero.
                    For Each row In Me.rows
                        '*********************************************************************************
                        '    productcode
                        '*********************************************************************************

                        newrow = New XElement(ns + "tr")
                        ' Each cell starts with a placeholder id equal to its text; the text is
                        ' overwritten below, so the placeholder never shows.
                        col = New XElement(ns + "td",
                                              New XAttribute(ns + "id", "PRODUCTCODE"),
                                              New XAttribute(ns + "class", "detailsrow"),
                                              New XAttribute("nowrap", "nowrap"),
                                              "PRODUCTCODE")
                        ' Product code is the first column, matching the header order.
                        newrow.Add(col)
                        '*********************************************************************************
                        '    desc
                        '*********************************************************************************
                        col = New XElement(ns + "td",
                                              New XAttribute(ns + "id", "DESC"),
                                              New XAttribute(ns + "class", "detailsrow"),
                                              New XAttribute("nowrap", "nowrap"),
                                              "DESC")
                        ' Description is the second column.
                        newrow.Add(col)
                        '*********************************************************************************
                        '   quantity
                        '*********************************************************************************
                        col = New XElement(ns + "td", New XAttribute(ns + "id", "Q"),
                                           New XAttribute(ns + "class", "detailsrow"),
                                           New XAttribute("nowrap", "nowrap"),
                                           New XAttribute("align", "right"),
                                           "Q")
                        ' Quantity is the third column, right-aligned like every numeric cell.
                        newrow.Add(col)
                        '*********************************************************************************
                        '   price 
                        '*********************************************************************************
                        col = New XElement(ns + "td", New XAttribute(ns + "id", "UNITPRICE"),
                                                          New XAttribute(ns + "class", "detailsrow"),
                                                   New XAttribute("nowrap", "nowrap"),
                                                   New XAttribute("align", "right"),
                                                          "UNITPRICE")
                        ' Unit price is the fourth column.
                        newrow.Add(col)
                        '*********************************************************************************
                        '   subtotal 
                        '*********************************************************************************
                        col = New XElement(ns + "td", New XAttribute(ns + "id", "SUBTOT"),
                               New XAttribute(ns + "class", "detailsrow"),
                                                   New XAttribute("nowrap", "nowrap"),
                                                   New XAttribute("align", "right"),
                                                          "SUBTOT")
                        ' Subtotal is the fifth column.
                        newrow.Add(col)
                        '*********************************************************************************
                        '   discount 
                        '*********************************************************************************
                        col = New XElement(ns + "td", New XAttribute(ns + "id", "DISCOUNT"),
                               New XAttribute(ns + "class", "detailsrow"),
                                                   New XAttribute("nowrap", "nowrap"),
                                                   New XAttribute("align", "right"),
                                                          "DISCOUNT")
                        ' Discount is the sixth column.
                        newrow.Add(col)
                        '*********************************************************************************
                        '   total  
                        '*********************************************************************************
                        col = New XElement(ns + "td", New XAttribute(ns + "id", "TOTAL"),
                               New XAttribute(ns + "class", "detailsrow"),
                                                   New XAttribute("nowrap", "nowrap"),
                                                   New XAttribute("align", "right"),
                                                          "TOTAL")
                        ' Line total is the seventh column.
                        newrow.Add(col)
                        '*********************************************************************************
                        '     vat
                        '*********************************************************************************
                        col = New XElement(ns + "td", New XAttribute(ns + "id", "VAT"),
                               New XAttribute(ns + "class", "detailsrow"),
                                                   New XAttribute("nowrap", "nowrap"),
                                                   New XAttribute("align", "right"),
                                                          "VAT")
                        ' VAT percent is the last column, completing the eight cells.
                        newrow.Add(col)
                        '=================================================================================
                        '   costruzione riga in colonna
                        '=================================================================================
                        Dim row_invoice As New XElement(newrow)

                        '   impostazione id della riga
                        row_invoice.SetAttributeValue("id", row.id)

                        ' Every node of the row is one of the td elements built above, so the cast
                        ' cannot fail and First finds exactly one match per placeholder id.
                        Dim colproduct = (From a In row_invoice.Nodes Let b = CType(a, XElement) Where b.Attribute("id") = "PRODUCTCODE" Select b).First()

                        '   impostazione id della colonna
                        colproduct.SetAttributeValue("id", "PRODUCTCODE" & "@" & row.id)
                        '   popolamento della colonna 
                        colproduct.Value = row.path
                        ' Finds the description cell by its placeholder id.
                        Dim col_desc = (From a In row_invoice.Nodes Let b = CType(a, XElement) Where b.Attribute("id") = "DESC" Select b).First()

                        '   impostazione id della colonna
                        col_desc.SetAttributeValue("id", "DESC" & "@" & row.id)
                        '   popolamento della colonna 
                        col_desc.Value = row.pathdesc
                        ' Finds the quantity cell by its placeholder id.
                        Dim col_q = (From a In row_invoice.Nodes Let b = CType(a, XElement) Where b.Attribute("id") = "Q" Select b).First()

                        '   impostazione id della colonna
                        col_q.SetAttributeValue("id", "Q" & "@" & row.id)
                        '   popolamento della colonna 
                        col_q.Value = CStr(row.quantity)
                        ' Finds the unit price cell by its placeholder id.
                        Dim col_up = (From a In row_invoice.Nodes Let b = CType(a, XElement) Where b.Attribute("id") = "UNITPRICE" Select b).First()

                        ' Appending @ and the row id gives unique cell ids across rows, for
                        ' example UNITPRICE@7 for row 7.
                        col_up.SetAttributeValue("id", "UNITPRICE" & "@" & row.id)
                        ' The pattern has no leading zero digit and uses the invoice culture's
                        ' separator: 1234.5 becomes 1234,50 in it-IT and 0.5 becomes ,50.
                        col_up.Value = row.price.ToString("####.00", info_supplier)
                        ' Finds the subtotal cell by its placeholder id.
                        Dim col_sub = (From a In row_invoice.Nodes Let b = CType(a, XElement) Where b.Attribute("id") = "SUBTOT" Select b).First()

                        ' Subtotal cell gets its row-specific id.
                        col_sub.SetAttributeValue("id", "SUBTOT" & "@" & row.id)
                        ' Subtotal is quantity times price before any discount: 2 units at 10
                        ' shows 20,00.
                        col_sub.Value = (row.quantity * row.price).ToString("####.00", info_supplier)
                        ' supTot keeps the same pre-discount amount, so the net total row matches
                        ' the sum of the subtotal column.
                        supTot = supTot + row.quantity * row.price
                        ' Finds the discount cell by its placeholder id.
                        Dim col_discount = (From a In row_invoice.Nodes Let b = CType(a, XElement) Where b.Attribute("id") = "DISCOUNT" Select b).First()

                        ' Discount cell gets its row-specific id.
                        col_discount.SetAttributeValue("id", "DISCOUNT" & "@" & row.id)
                        ' discountabs is taken per unit and multiplied by quantity: 1.5 off on 2
                        ' units shows 3,00.
                        col_discount.Value = (row.discountabs * CType(row.quantity, Double)).ToString("####.00", info_supplier)
                        ' Accumulated the same way, so the discounts total matches the sum of the
                        ' discount column.
                        totDiscounts = totDiscounts + row.discountabs * row.quantity
                        ' Finds the line total cell by its placeholder id.
                        Dim col_tot = (From a In row_invoice.Nodes Let b = CType(a, XElement) Where b.Attribute("id") = "TOTAL" Select b).First()

                        ' Line total cell gets its row-specific id.
                        col_tot.SetAttributeValue("id", "TOTAL" & "@" & row.id)
                        ' Line total is subtotal minus discount: with the numbers above, 20 minus
                        ' 3 shows 17,00.
                        col_tot.Value = (row.price * row.quantity - row.discountabs * row.quantity).ToString("####.00", info_supplier)
                        ' Finds the VAT cell by its placeholder id.
                        Dim col_vat = (From a In row_invoice.Nodes Let b = CType(a, XElement) Where b.Attribute("id") = "VAT" Select b).First()

                        ' VAT cell gets its row-specific id.
                        col_vat.SetAttributeValue("id", "VAT" & "@" & row.id)
                        ' applyvat is the customer's flag copied by Fill; it decides both the
                        ' printed rate and whether tax is added to the total.
                        If Me.applyvat Then
                            ' Shows the row's rate as a percent, for example 22 becomes 22,00
                            ' followed by two spaces and a percent sign.
                            col_vat.Value = row.vat.ToString("####.00", info_supplier) & "  %"
                            ' Tax is charged on the discounted line amount: 17 at 22 percent adds
                            ' 3.74 to VAT.
                            VAT = VAT + (((row.quantity * row.price) - row.discountabs * row.quantity) * row.vat / 100)
                        Else
                            ' Zero with this pattern prints as ,00 (or .00) followed by the
                            ' percent sign, and nothing is added to VAT.
                            col_vat.Value = 0.ToString("####.00", info_supplier) & "  %"
                        End If

                        ' Appends the finished row after the header and after any earlier rows,
                        ' keeping the order of rows.
                        .Add(row_invoice)
                    Next
                End With

                ' Each query takes the first td with the given id; the ids exist once in the
                ' skeleton, so indexing 0 always finds a cell.
                Dim templatecompany = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "suppliername" Select el)(0)
                Dim templatesupplieraddress = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "supplieraddress" Select el)(0)
                Dim templatesuppliercitysupplier = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "suppliercity" Select el)(0)
                Dim templatesuppliercountry = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "suppliercountry" Select el)(0)
                Dim templatesuppliervat = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "suppliervat" Select el)(0)
                ' Supplier values overwrite the bracketed placeholders directly, which is why
                ' these cells are not looked up as resource keys later.
                templatecompany.Value = supplier.name
                templatesupplieraddress.Value = supplier.address
                templatesuppliercitysupplier.Value = supplier.city
                templatesuppliercountry.Value = supplier.country
                templatesuppliervat.Value = supplier.vat
                ' The customer cells are located the same way as the supplier ones.
                Dim templatecustomercompany = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "customername" Select el)(0)
                Dim templatecustomeraddress = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "customeraddress" Select el)(0)
                Dim templatecustomercity = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "customercity" Select el)(0)
                Dim templatecustomercountry = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "customercountry" Select el)(0)
                Dim templatecustomervat = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "customervat" Select el)(0)
                ' Only the legal address fields are printed for the customer.
                templatecustomercompany.Value = Me.ragionesoc
                ' Customer street line from the legal address.
                templatecustomeraddress.Value = leg_address
                ' Zip, city and region are joined by single spaces; a Nothing part leaves just the
                ' spaces around it.
                templatecustomercity.Value = leg_zip & " " & leg_city & " " & leg_region
                ' IIf returns Object, and the Nothing case becomes an empty string so the cell is
                ' never assigned Nothing.
                templatecustomercountry.Value = IIf(leg_country Is Nothing, "", leg_country)
                ' Customer VAT number goes into the last recipient row.
                templatecustomervat.Value = Me.piva

                ' Subject heading, located by id like the table cells.
                Dim templatesubject = (From el In html.Descendants() Where (el.Name.LocalName) = "h1" And el.Attribute("id") = "subject" Select el)(0)
                ' Document number cell in the parameters table.
                Dim templateinvoicenr = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "invoicenr" Select el)(0)
                ' Date cell in the parameters table.
                Dim templatedate = (From el In html.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "date" Select el)(0)
                ' Uses today's date, not created, in the short date pattern of the invoice
                ' language, after the supplier city and a comma.
                templatedate.Value = supplier.city & ", " & Now.ToString("d", New CultureInfo(language.base & "-" & language.culture))
                ' A missing or zero number marks a proforma: its title comes from the proforma
                ' key, the id stands in as the document number, and the payment button is added
                ' further down.
                If Me.number Is Nothing Or Me.number = 0 Then
                    key = "_fattura_proforma"
                    ' When the lookup returns Nothing, the bare key is shown so the cell is never
                    ' empty.
                    localised = resmanager.strings.get(key, info_supplier)
                    templatesubject.Value = IIf(localised Is Nothing, key, localised)
                    key = "_numero_documento"
                    localised = resmanager.strings.get(key, info_supplier)
                    ' The document-number label is followed by the invoice id, since a proforma
                    ' has no number yet.
                    templateinvoicenr.Value = IIf(localised Is Nothing, key, localised) & " :" & Me.id
                Else
                    ' A numbered invoice uses the same label with the real number.
                    key = "_numero_documento"
                    localised = resmanager.strings.get(key, info_supplier)
                    ' The label is followed by number, with the key itself as fallback text.
                    templateinvoicenr.Value = IIf(localised Is Nothing, key, localised) & " :" & Me.number
                    key = "_fattura"
                    ' Looks up the title for a regular invoice.
                    localised = resmanager.strings.get(key, info_supplier)
                    ' Title for a regular invoice, again falling back to the key.
                    templatesubject.Value = IIf(localised Is Nothing, key, localised)
                End If
                ' The subject returned to the caller is the localized title just chosen.
                res.subject = templatesubject.Value

                ' Same element as html_totals, not a copy, so changes below go into the table that
                ' gets added.
                Dim templateTotals = html_totals

                ' Moves the totals table down 2mm per row: 103 plus 2 times 3 rows plus 10 gives a
                ' top of 119mm.
                templateTotals.SetAttributeValue("style", "top:" & (103 + 2 * Me.rows.Count + 10).ToString & "mm")
                With templateTotals
                    ' Looks up the four value cells inside the totals table by id.
                    Dim templatetotnovat = (From el In templateTotals.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "sumtotal" Select el)(0)
                    Dim templatetotvat = (From el In templateTotals.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "sumvat" Select el)(0)
                    Dim templatetotpay = (From el In templateTotals.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "summaintotal" Select el)(0)
                    Dim templatediscount = (From el In templateTotals.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "totaldiscount" Select el)(0)

                    ' All totals use the same pattern and culture as the row cells, so they match
                    ' the columns above them.
                    templatediscount.Value = totDiscounts.ToString("####.00", info_supplier)
                    ' Net total before discounts.
                    templatetotnovat.Value = supTot.ToString("####.00", info_supplier)
                    ' Sum of the per-row VAT, zero when applyvat is off.
                    templatetotvat.Value = VAT.ToString("####.00", info_supplier)
                    ' Amount to pay with the example row: 20 minus 3 plus 3.74 gives 20,74;
                    ' res.total below and the button amount use the same expression.
                    templatetotpay.Value = ((supTot - totDiscounts + VAT)).ToString("####.00", info_supplier)

                    ' Added to the root after body, as a sibling of body rather than inside it.
                    html.Add(templateTotals)
                    '   Preparazione dei bank details

                    'BANK data
                    Dim html_bank As New XElement(ns + "table",
                                           New XAttribute(ns + "id", "paymentsbanktable"),
                                           New XAttribute(ns + "class", "bank"),
                                           New XAttribute("cellspacing", "0"),
                                           New XAttribute("style", "top:140mm"))
                    ' Reuses the details header classes so the payment table looks like the
                    ' details table header.
                    Dim html_bank_rows As New XElement(ns + "tr", New XAttribute(ns + "class", "detailheaders"))
                    ' Due-date header, localized by the final pass.
                    Dim html_bank_Expire_header As New XElement(ns + "td",
                                                                   New XAttribute(ns + "class", "detailsheadercell"),
                                                                   "[PAYMENTEXPIERE]")
                    ' Payment-mode header, localized by the final pass.
                    Dim html_bank_paymentMode_header As New XElement(ns + "td",
                                                                   New XAttribute(ns + "class", "detailsheadercell"),
                                                                   "[PAYMENTMODE]")

                    'Header
                    html_bank_rows.Add(html_bank_Expire_header)
                    ' Due date header first, payment mode second, matching the value row below.
                    html_bank_rows.Add(html_bank_paymentMode_header)
                    ' The header row is the first row of the payment table.
                    html_bank.Add(html_bank_rows)

                    ' Value row under the headers: due date, then payment mode.
                    Dim html_bank_paymentrow As New XElement(ns + "tr")
                    ' Due-date cell, filled from expire.
                    Dim html_bank_paymentrow_expire As New XElement(ns + "td",
                                                                   New XAttribute(ns + "id", "expire"),
                                                                   New XAttribute(ns + "class", "bankdetailsrow"),
                                                                   "")
                    ' Payment-mode cell, filled from the mode's resource string.
                    Dim html_bank_paymentrow_paymentMode As New XElement(ns + "td",
                                                                   New XAttribute(ns + "id", "paymentmode"),
                                                                   New XAttribute(ns + "class", "bankdetailsrow"),
                                                                   "")
                    ' Due-date value placed first, under its header.
                    html_bank_paymentrow.Add(html_bank_paymentrow_expire)
                    ' Payment-mode value placed second.
                    html_bank_paymentrow.Add(html_bank_paymentrow_paymentMode)
                    ' Value row goes right after the header row.
                    html_bank.Add(html_bank_paymentrow)

                    ' Second header pair, for the bank name and the account code.
                    Dim html_bank_headers As New XElement(ns + "tr", New XAttribute(ns + "class", "detailheaders"))
                    ' Bank header, localized by the final pass.
                    Dim html_bank_header_bank As New XElement(ns + "td",
                                                                   New XAttribute(ns + "class", "detailsheadercell"),
                                                                   "[BANK]")
                    ' Plain IBAN text has no brackets, so the final pass leaves it alone; only the
                    ' bank-transfer branch replaces it with a localized SWIFT or IBAN label.
                    Dim html_bank_header_ibanswift As New XElement(ns + "td",
                                                                   New XAttribute(ns + "id", "ibanorswiftHeader"),
                                                                   New XAttribute(ns + "class", "detailsheadercell"),
                                                                   "IBAN")

                    ' Bank header first, account code header second.
                    html_bank_headers.Add(html_bank_header_bank)
                    ' Account code header sits in the right-hand column.
                    html_bank_headers.Add(html_bank_header_ibanswift)
                    ' Bank headers become the third row.
                    html_bank.Add(html_bank_headers)

                    'Constuction bank data table
                    Dim html_bank_bankdatarow As New XElement(ns + "tr")
                    ' Gets the bank's name and address, or three dashes when the mode is not bank
                    ' transfer.
                    Dim html_bank_bankdatat As New XElement(ns + "td",
                                               New XAttribute(ns + "id", "bankdetails"),
                                               New XAttribute(ns + "class", "bankdetailsrow"),
                                               "")
                    ' Gets the SWIFT or IBAN code, or three dashes when the mode is not bank
                    ' transfer.
                    Dim html_bank_ibanswitfdata_value As New XElement(ns + "td",
                                                                   New XAttribute(ns + "id", "ibanorswift"),
                                                                   New XAttribute(ns + "class", "bankdetailsrow"),
                                                                   "")

                    ' Bank details value placed first, under the bank header.
                    html_bank_bankdatarow.Add(html_bank_bankdatat)
                    ' Account code value placed second.
                    html_bank_bankdatarow.Add(html_bank_ibanswitfdata_value)
                    ' Bank value row becomes the fourth row.
                    html_bank.Add(html_bank_bankdatarow)

                    'Construction paypal button data table
                    Dim html_bank_paypalbuttonrow As New XElement(ns + "tr")
                    ' Spans both columns so the button is centred under the bank rows; it stays
                    ' empty for numbered invoices.
                    Dim html_bank_paypalbuttonrowcell As New XElement(ns + "td",
                                                                   New XAttribute(ns + "id", "paypalbutton"),
                                                                   New XAttribute("colspan", "2"),
                                                                   New XAttribute("align", "center"),
                                                                   "")

                    ' The single button cell fills its row.
                    html_bank_paypalbuttonrow.Add(html_bank_paypalbuttonrowcell)
                    ' Button row is the last row of the payment table.
                    html_bank.Add(html_bank_paypalbuttonrow)

                    ' Alias of html_bank, so edits made through it change the table that gets
                    ' added.
                    Dim templatebank = html_bank

                    ' Sits 30mm lower than the totals table: with 3 rows, 133 plus 6 plus 10 gives
                    ' 149mm.
                    templatebank.SetAttributeValue("style", "top:" & (133 + 2 * Me.rows.Count + 10).ToString & "mm")
                    With templatebank
                        ' Looks up the cells of the payment table by id.
                        Dim templatebankdetails = (From el In templatebank.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "bankdetails" Select el)(0)
                        Dim templateIBANorSwift = (From el In templatebank.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "ibanorswift" Select el)(0)
                        Dim templateIBANorSwifttitle = (From el In templatebank.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "ibanorswiftHeader" Select el)(0)
                        Dim templatepaypalbutton = (From el In templatebank.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "paypalbutton" Select el)(0)
                        ''********************Expire date
                        Dim templateexpire = (From el In templatebank.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "expire" Select el)(0)

                        ' Due date in the invoice culture's short pattern, unlike
                        ' strpaymentexpiere, which uses the thread culture.
                        templateexpire.Value = Me.expire.ToString("d", info_supplier)

                        ' Finds the payment-mode value cell.
                        Dim templatemode = (From el In templatebank.Descendants() Where (el.Name.LocalName) = "td" And el.Attribute("id") = "paymentmode" Select el)(0)
                        ' The enum member's name is the resource key, so each payment mode needs a
                        ' matching string.
                        templatemode.Value = resmanager.strings.get(Me.payment_mode.ToString, info_supplier)

                        ' Bank data is printed only for bank transfer; any other mode shows dashes
                        ' in both cells.
                        If Me.payment_mode = paymentsmode.BANKTRANSFER Then

                            ''********************BANK data
                            templatebankdetails.Value = Me.bank.name & " " & Me.bank.zipcode & " " & Me.bank.city & " " & Me.bank.country

                            ''********************BANK swift or iban
                            If Me.useswift Then
                                ' useswift comes from the customer through Fill and picks the
                                ' SWIFT code over the IBAN.
                                templateIBANorSwift.Value = Me.bank.swift
                                ' Label key for the SWIFT header.
                                key = "_swift"
                                localised = resmanager.strings.get(key, info_supplier)
                                ' The header text changes together with the value, so label and
                                ' code always match.
                                templateIBANorSwifttitle.Value = IIf(localised Is Nothing, key, localised)
                            Else
                                ' Label key for the IBAN header.
                                key = "_iban"
                                localised = resmanager.strings.get(key, info_supplier)
                                ' Localized IBAN label, with the key as fallback.
                                templateIBANorSwifttitle.Value = IIf(localised Is Nothing, key, localised)
                                ' IBAN printed when the customer does not use SWIFT.
                                templateIBANorSwift.Value = Me.bank.iban
                            End If
                        Else
                            ' Dashes fill both bank cells for modes other than bank transfer.
                            templatebankdetails.Value = "---"
                            ' The account header keeps its default IBAN text in this case.
                            templateIBANorSwift.Value = "---"
                        End If

                        ''********************Add paypal button
                        Dim paypalstr = paypal.GetButton(Me.id,
                                    supTot - totDiscounts + VAT,
                                    Me.rows(0).currency, info_supplier, Nothing, Nothing,
                                    supplier.paypalbusiness)
                        ' The button string was already built from rows(0), so an invoice with no
                        ' rows throws there and ends in the Catch; the button itself is added only
                        ' to proformas.
                        If Me.number Is Nothing OrElse Me.number = 0 Then
                            ' Attaches the button markup to the centred cell.
                            templatepaypalbutton.Add(paypalstr)
                        End If
                        ' Like the totals, the payment table is added at the root after body.
                        html.Add(templatebank)
                    End With

                    ' Runs after every data cell is filled, so any td whose whole text is still
                    ' bracketed is treated as a resource key, including filled data that happens
                    ' to look like [X].
                    For Each td In (From el In html.Descendants("td") Where el.Value.StartsWith("[") AndAlso el.Value.EndsWith("]") Select el)
                        Dim _value As String
                        ' Strips the brackets to form the key: [HDESC] is looked up as HDESC.
                        _value = resmanager.strings.get(Replace(Replace(td.Value, "]", ""), "[", ""), info_supplier)
                        ' A missing string keeps the bracketed text visible instead of emptying
                        ' the cell.
                        td.Value = IIf(_value Is Nothing, td.Value, _value)
                    Next
                End With

                ' False overwrites any existing file at filename.
                Dim sfilebuild As New StreamWriter(filename, False)
                ' The full page, payment button included, goes into the first file.
                sfilebuild.Write(html.ToString)
                ' Pushes buffered text to disk before closing.
                sfilebuild.Flush()
                ' Closing releases the file before the second write.
                sfilebuild.Close()
                Dim tmp As String
                ' The second copy marks the button cell hidden, so it renders without the button.
                tmp = Replace(html.ToString, "td id=""paypalbutton", "td hidden id=""paypalbutton")
                ' In the second copy, image and other references to the invoice host point at the
                ' local host on the same port.
                tmp = Replace(tmp, "invoices.example:8080", "localhost:8080")
                ' InStrRev gives the 1-based position of the last backslash, which as a 0-based
                ' Insert index falls just after it: C:\out\inv1.html becomes C:\out\_inv1.html,
                ' and a name with no backslash gets the underscore at the front.
                Dim sfile As New StreamWriter(filename.Insert(InStrRev(filename, "\"), "_"), False)
                ' Writes the adjusted copy to the underscore-prefixed path.
                sfile.Write(tmp)
                ' Flushes the second copy before closing.
                sfile.Flush()
                ' Closes the second file.
                sfile.Close()
                ' Same expression as the amount-to-pay cell, returned as a number rather than
                ' formatted text.
                res.total = supTot - totDiscounts + VAT
                ' Success returns subject and total with exception left as Nothing.
                Return res
            Catch ex As Exception
                ' Any failure, from an unknown culture to an empty rows list or a file error, ends
                ' here, and files written before the error stay on disk.
                res.exception = ex
                ' -1 marks the failure for callers that look only at the total.
                res.total = -1
                ' Returns the error inside res instead of rethrowing it.
                Return res
            End Try
        End Function

    End Class

End Namespace
