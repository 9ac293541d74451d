''' <summary>
''' A data template: the fields a contact form shows, in field_order. Plain public properties, so it
''' travels over WCF with the DataContractSerializer.
''' </summary>
Public Class template_base
    Public Property template_id As Integer
    Public Property fields As New List(Of objects.datatemplates.field_base)
End Class
