''' <summary>
''' Shows the public properties of one object (a line, a User ...) in a property grid; the window
''' title is the object's type name.
''' </summary>
Public Class frmInspect

    Public Sub New(target As Object)
        InitializeComponent()
        PropertyGrid1.SelectedObject = target
        Me.Text = TypeName(target)
    End Sub
End Class
