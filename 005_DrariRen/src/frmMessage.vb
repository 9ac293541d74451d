''' <summary>
''' Ties two controls' enabled state to RadioSlide and closes the window when Button1 is clicked.
''' </summary>
Public Class frmMessage


    Private Sub RadioSlide_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioSlide.CheckedChanged
        ' Runs on both checking and unchecking, so these controls turn off again when RadioSlide
        ' is cleared.
        Label1.Enabled = RadioSlide.Checked
        NumericUpDown1.Enabled = RadioSlide.Checked
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()

    End Sub
End Class
