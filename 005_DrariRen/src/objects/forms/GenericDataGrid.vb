Namespace objects.forms
''' <summary>
''' A window with one list (ListBox1): the caller sets its DataSource, for example a campaign's
''' followers, and shows it.
''' </summary>
Public Class GenericDataGrid

End Class
End Namespace
