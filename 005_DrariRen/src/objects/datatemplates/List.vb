Namespace objects.datatemplates

    ''' <summary>
    ''' A registry (or campaign) template as the CRM service hands it to the agent desktop.
    ''' </summary>
    Public Class List
        Inherits DrariRen.template_base
    End Class

    ''' <summary>
    ''' One field of a template: the control the form builds for it (field_type), its name, label
    ''' and row (field_order); a dlist field offers the entries of enum_collection.
    ''' </summary>
    Public Class field_base
        Public Enum type
            text = 0
            numeric = 1
            address = 2
            list = 3
            dlist = 4
        End Enum

        ''' <summary>
        ''' One entry of a dlist field: the id sent back and the text shown.
        ''' </summary>
        Public Class enum_item
            Public Property enumid As String
            Public Property value As String
        End Class

        Public Property field_name As String
        Public Property label As String
        Public Property field_type As type
        Public Property field_order As Integer
        Public Property editable As Boolean
        Public Property visibility As Boolean
        Public Property enum_collection As New Generic.List(Of enum_item)
    End Class

End Namespace
