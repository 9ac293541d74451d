''' <summary>
''' The agent's personal recalls; the window keeps its position and size in the settings.
''' </summary>
Public Class frmRecalls

    Private Sub me_Move(sender As Object, e As EventArgs) Handles Me.Move
        My.Settings.recallsX = Me.Location.X
        My.Settings.recallsY = Me.Location.Y
    End Sub

    Private Sub frmRecalls_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        My.Settings.recallsH = Me.Height
        My.Settings.recallsW = Me.Width
    End Sub
End Class
