' Builds a PayPal Buy Now HTML form as an XElement that can be written into a page. Fixed hidden
' inputs are created first under one form element. The business placeholder is then swapped for
' the given merchant id. The per-payment fields (currency, amount, invoice, item name, optional
' return addresses and locale) and the submit images are appended to the resulting element. Locale
' and image values come from resmanager.strings for the given culture. The form variable is reused
' as a scratch element for each appended input.
Imports System.Globalization

Namespace Billing
    Public Class Paypal
        Public Shared Function GetButton(invoice As String, amount As Double, currency As String, culture As CultureInfo, Optional cancelbackurl As String = Nothing, Optional successbackurl As String = Nothing, Optional paypalbusiness As String = Nothing) As XElement

            ' All names are built in the empty namespace, so elements and attributes serialize
            ' without a prefix and match the plain strings later passed to SetAttributeValue.
            Dim htmlns = ""

            Dim formName As XName = XNamespace.Get(htmlns).GetName("form")
            Dim actionName As XName = XNamespace.Get(htmlns).GetName("action")
            Dim methodName As XName = XNamespace.Get(htmlns).GetName("method")
            Dim targetName As XName = XNamespace.Get(htmlns).GetName("target")
            Dim inputName As XName = XNamespace.Get(htmlns).GetName("input")
            Dim inputTypeName As XName = XNamespace.Get(htmlns).GetName("type")
            Dim inputNameName As XName = XNamespace.Get(htmlns).GetName("name")
            Dim inputValueName As XName = XNamespace.Get(htmlns).GetName("value")
            Dim imgSrcName As XName = XNamespace.Get(htmlns).GetName("src")
            Dim imgBorderName As XName = XNamespace.Get(htmlns).GetName("border")
            Dim imgAltName As XName = XNamespace.Get(htmlns).GetName("alt")
            Dim imgName As XName = XNamespace.Get(htmlns).GetName("img")
            Dim imgWidthName As XName = XNamespace.Get(htmlns).GetName("width")
            Dim imgHeightName As XName = XNamespace.Get(htmlns).GetName("height")

            Dim form As XElement = New XElement(formName)
            ' The form posts to PayPal's web checkout endpoint and targets the top frame, so it
            ' replaces any frameset around the page.
            form.Add(New XAttribute(actionName, "https://www.paypal.com/cgi-bin/webscr"))

            form.Add(New XAttribute(methodName, "post"))
            form.Add(New XAttribute(targetName, "_top"))
            ' These hidden inputs are constant and do not depend on any argument. Only the
            ' business value below is altered later.
            form.Add(New XElement(inputName,
                    New XAttribute(inputTypeName, "hidden"),
                    New XAttribute(inputNameName, "cmd"),
                         New XAttribute(inputValueName, "_xclick")))
            ' The merchant id is a placeholder at this point and is replaced only when
            ' paypalbusiness is passed.
            form.Add(New XElement(inputName,
                    New XAttribute(inputTypeName, "hidden"),
                    New XAttribute(inputNameName, "business"),
                         New XAttribute(inputValueName, "YOUR_PAYPAL_MERCHANT_ID")))
            form.Add(New XElement(inputName,
                    New XAttribute(inputTypeName, "hidden"),
                    New XAttribute(inputNameName, "button_subtype"),
                         New XAttribute(inputValueName, "services")))
            form.Add(New XElement(inputName,
                    New XAttribute(inputTypeName, "hidden"),
                    New XAttribute(inputNameName, "no_note"),
                         New XAttribute(inputValueName, "1")))
            form.Add(New XElement(inputName,
                    New XAttribute(inputTypeName, "hidden"),
                    New XAttribute(inputNameName, "no_shipping"),
                         New XAttribute(inputValueName, "1")))
            form.Add(New XElement(inputName,
                    New XAttribute(inputTypeName, "hidden"),
                    New XAttribute(inputNameName, "rm"),
                         New XAttribute(inputValueName, "1")))
            form.Add(New XElement(inputName,
                    New XAttribute(inputTypeName, "hidden"),
                    New XAttribute(inputNameName, "bn"),
                    New XAttribute(inputValueName, "PP-BuyNowBF:btn_buynowCC_LG.gif:NonHosted")))
            Dim button As XElement = form
            ' This converts the form to text, replaces the placeholder and parses it back, which
            ' gives a new element, so everything below is added to button. Without paypalbusiness,
            ' button is the same object as form and the placeholder stays.
            If paypalbusiness IsNot Nothing Then button = XElement.Parse(Replace(button.ToString, "YOUR_PAYPAL_MERCHANT_ID", paypalbusiness))

            ' Each per-payment input is created with empty name and value attributes that are then
            ' overwritten. This keeps the attribute order as type, name, value in the output.
            form = New XElement(inputName, New XAttribute(inputTypeName, "hidden"), New XAttribute(inputNameName, ""), New XAttribute(inputValueName, ""))
            With form
                .SetAttributeValue("value", currency)
                .SetAttributeValue("name", "currency_code")
            End With
            button.Add(form)

            form = New XElement(inputName, New XAttribute(inputTypeName, "hidden"), New XAttribute(inputNameName, ""), New XAttribute(inputValueName, ""))
            With form
                ' The custom format rounds to at most two decimals and drops trailing zeros. It
                ' uses the thread's current culture, not the culture argument, so a decimal comma
                ' is turned into a point. For example, 1234.567 gives "1234.57" and 12.5 gives
                ' "12.5".
                .SetAttributeValue("value", Replace(amount.ToString("####.##"), ",", "."))
                .SetAttributeValue("name", "amount")
            End With
            button.Add(form)

            form = New XElement(inputName, New XAttribute(inputTypeName, "hidden"), New XAttribute(inputNameName, ""), New XAttribute(inputValueName, ""))
            With form
                .SetAttributeValue("value", invoice)
                .SetAttributeValue("name", "invoice")
            End With
            button.Add(form)
            form = New XElement(inputName, New XAttribute(inputTypeName, "hidden"), New XAttribute(inputNameName, ""), New XAttribute(inputValueName, ""))
            With form
                ' The item name shown to the buyer is a resource text followed by a space and the
                ' invoice number.
                .SetAttributeValue("value", resources.strings._fattura_proforma & " " & invoice)
                .SetAttributeValue("name", "item_name")
            End With
            button.Add(form)
            ' The return and cancel_return inputs are added only when their URLs are given.
            ' Otherwise the form carries no such field.
            If successbackurl IsNot Nothing Then
                form = New XElement(inputName, New XAttribute(inputTypeName, "hidden"), New XAttribute(inputNameName, ""), New XAttribute(inputValueName, ""))
                With form
                    .SetAttributeValue("value", successbackurl)
                    .SetAttributeValue("name", "return")
                End With
                button.Add(form)
            End If
            If cancelbackurl IsNot Nothing Then
                form = New XElement(inputName, New XAttribute(inputTypeName, "hidden"), New XAttribute(inputNameName, ""), New XAttribute(inputValueName, ""))

                With form
                    .SetAttributeValue("value", cancelbackurl)
                    .SetAttributeValue("name", "cancel_return")
                End With
                button.Add(form)
            End If
            form = New XElement(inputName, New XAttribute(inputTypeName, "hidden"), New XAttribute(inputNameName, ""), New XAttribute(inputValueName, ""))

            With form
                ' The lc value depends on the culture argument through the PAYPAL_lc resource
                ' lookup.
                .SetAttributeValue("value", resmanager.strings.get("PAYPAL_lc", culture))
                .SetAttributeValue("name", "lc")
            End With
            button.Add(form)


            ' This image input is the submit button. Its source comes from the culture-specific
            ' PAYPAL_image1 resource, and its alt text stays empty.
            form = New XElement(inputName, New XAttribute(inputTypeName, "image"), New XAttribute(imgSrcName, ""), New XAttribute(imgBorderName, "0"), New XAttribute(inputNameName, "submit"), New XAttribute(imgAltName, ""))
            With form
                .SetAttributeValue("src", resmanager.strings.get("PAYPAL_image1", culture))
            End With
            button.Add(form)
            ' A borderless 1x1 image with the PAYPAL_image2 source is appended after the button.
            form = New XElement(imgName, New XAttribute(imgAltName, ""), New XAttribute(imgBorderName, "0"), New XAttribute(imgSrcName, ""), New XAttribute(imgWidthName, "1"), New XAttribute(imgHeightName, "1"))
            With form
                .SetAttributeValue("src", resmanager.strings.get("PAYPAL_image2", culture))
            End With
            button.Add(form)


            ' When paypalbusiness was given, the returned element is the re-parsed copy, not the
            ' form object first built.
            Return button
        End Function
    End Class


End Namespace
