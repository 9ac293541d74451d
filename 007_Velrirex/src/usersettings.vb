''' <summary>
''' The agent's own settings (last user and station, volumes, boosts, window positions), saved on exit.
''' </summary>
Public Class usersettings

    Private Sub usersettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PropertyGrid1.SelectedObject = My.Settings
    End Sub
End Class
