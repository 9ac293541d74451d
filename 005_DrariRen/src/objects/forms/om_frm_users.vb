Namespace objects.forms
''' <summary>
''' Lists the agents of a campaign (their ids, as campaign.Users holds them); the text given is
''' added to the window title.
''' </summary>
Public Class om_frm_users

    Public Sub New(title As String, users As List(Of String))
        InitializeComponent()
        Me.Text = Trim(Me.Text & " " & title)
        ListBox1.DataSource = users
    End Sub
End Class
End Namespace
