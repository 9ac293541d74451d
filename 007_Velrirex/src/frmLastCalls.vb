''' <summary>
''' Shows a grid of recent calls and acts on a clicked row. Moving or resizing the form saves its
''' position and size to the user settings, and changing the date asks the main form to reload the
''' list. A row click only does something while the status is nonpronto. A row whose contact is N/A
''' puts the number in the phone window; any other row has its data passed to mSocket after the
''' status is set to pronto.
''' </summary>
Public Class frmLastCalls

    Private Sub me_Move(sender As Object, e As EventArgs) Handles Me.Move
        My.Settings.lastcallX = Me.Location.X
        My.Settings.lastcallY = Me.Location.Y
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        Vars.mainform.reloadLastCalls()
    End Sub

    Private Sub DatagridLastCalls(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' RowIndex is -1 for a header click, which has no row to read.
        If e.RowIndex = -1 Then Exit Sub

        Dim c As DrariRen.Comet.AttachIncoming
        If Vars.Status = DrariRen.objects.UserBase.Status.nonpronto Then
            c.campaignid = Me.DataGridView1.Rows(e.RowIndex).Cells(4).Value
            c.contactid = Me.DataGridView1.Rows(e.RowIndex).Cells(0).Value
            c.customerid = Vars.Cuid
            c.telnum = Me.DataGridView1.Rows(e.RowIndex).Cells(1).Value

            ' A leading 0039 prefix is dropped, so 00390612345 becomes 0612345.
            If c.telnum.StartsWith("0039") Then
                c.telnum = Mid(c.telnum, 5)
            End If

            c.templateid = Me.DataGridView1.Rows(e.RowIndex).Cells(10).Value
            c.callid = Me.DataGridView1.Rows(e.RowIndex).DataBoundItem.callid
            If c.contactid = "N/A" Then
                ' The phone window is opened through the main form's button handler when none
                ' exists, because the next lines use it.
                If Vars.Phone Is Nothing Then
                    Vars.mainform.btPhone_Click(sender, e)
                End If
                Vars.Phone.Phone1.TextBox1.Text = c.telnum
                Vars.Phone.Phone1.bthang.Enabled = True
            Else
                ' The mode and status are set before the contact is loaded.
                Vars.oldStatusIsAuto = False
                mSocket.setready(DrariRen.Comet.Mode.auto)
                Vars.mainform.CrossSetStatus(DrariRen.objects.UserBase.Status.pronto)

                mSocket.CrossLoadContact(c, True)
            End If

        ElseIf Not (Vars.Status = DrariRen.objects.UserBase.Status.nonpronto) Then
            MsgBox("Non è possbile caricare contatti quando la barra NON è in ""NON PRONTO" & vbNewLine & "Clicca sul pulsante ""NON PRONTO", MsgBoxStyle.Information, "NON PERMESSO !")
        End If
    End Sub

    Private Sub frmLastCalls_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        My.Settings.lastcallH = Me.Height
        My.Settings.lastcallW = Me.Width
    End Sub
End Class
