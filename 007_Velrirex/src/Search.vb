' A dialog that finds one contact through the bar service, either by contact ID or by phone number
' within a chosen campaign. On a hit it hands the contact to mSocket and closes. Search_Load fills
' the campaign list, the radio buttons switch between the two modes, and the text box enables the
' search button. Button1_Click opens a barClient for each click and acts on the Code element of
' the reply.
Imports DrariRen
Imports DrariRen.objects
Public Class Search

    ''' <summary>
    ''' Items are added as they are, and each one's Key is compared with the current campaign_id.
    ''' When nothing matches, nothing is selected, and phone mode then asks for a campaign. When
    ''' several match, the last one stays selected.
    ''' </summary>
    Private Sub Search_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each item In availablecampaigns
            cmbCampaigns.Items.Add(item)
            If item.Key = campaign_id Then
                cmbCampaigns.SelectedItem = item
            End If
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' These XName values are the element names looked up in the service replies below.
        Dim ns = XNamespace.Get("")
        Dim errorname = ns.GetName("Code")
        Dim tId = ns.GetName("template_id")
        Dim cId = ns.GetName("contact_id")


        Cursor = Cursors.WaitCursor

        Dim bar As New BarSvc.barClient
        bar.Open()
        ' Contact ID mode still reads the campaign key from cmbCampaigns, even though the box is
        ' hidden in this mode. The preselection in Search_Load supplies that key.
        If rbContactId.Checked Then
            Try
                ' In this mode the typed text is the contact ID itself, so it goes to the service
                ' and into the attachment unchanged.
                Dim Response = bar.GetContactCID(sessionid, cmbCampaigns.SelectedItem.key, TextBox1.Text)
                ' Only success and CONTACT_NOT_FOUND get a reaction here. Any other code leaves the dialog
                ' open without a message.
                Dim Errorcode As mix.constants.Errors = CInt(Response.Elements(errorname).Value)
                If Errorcode = mix.constants.Errors.success Then
                    Dim attachmentincoming As New Comet.AttachIncoming
                    attachmentincoming.contactid = TextBox1.Text
                    attachmentincoming.campaignid = cmbCampaigns.SelectedItem.key
                    ' Here template_id must be a direct child of the reply, whereas phone mode
                    ' searches all descendants.
                    attachmentincoming.templateid = Response.Elements(tId).Value

                    ' Both modes run the same four steps in the same order: clear oldStatusIsAuto,
                    ' mark the socket NOT_AVAILABLE, set the main form to Now_in_call, and only
                    ' then load the contact.
                    oldStatusIsAuto = False
                    mSocket.setready(Comet.Mode.NOT_AVAILABLE)
                    mainform.CrossSetStatus(objects.UserBase.Status.Now_in_call)
                    mSocket.CrossLoadContact(attachmentincoming, True)

                    Me.Close()

                ElseIf Errorcode = mix.constants.Errors.CONTACT_NOT_FOUND Then
                    MsgBox("Contatto non trovato")
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Errore")
            End Try
        ElseIf cmbCampaigns.SelectedItem Is Nothing Then
            MsgBox("Selezionare una campagna")
        Else
            Dim Response = bar.getcontactbyphone(sessionid, cmbCampaigns.SelectedItem.Key, TextBox1.Text, Cuid)
            Dim Errorcode As mix.constants.Errors = CInt(Response.Elements(errorname).Value)
            If Errorcode = mix.constants.Errors.success Then
                Dim attachmentincoming As New Comet.AttachIncoming
                ' The contact ID is unknown in this mode, so it comes from the contact_id element
                ' of the reply and not from the text box.
                attachmentincoming.contactid = Response.Descendants(cId).Value
                attachmentincoming.campaignid = cmbCampaigns.SelectedItem.Key
                attachmentincoming.templateid = Response.Descendants(tId).Value

                oldStatusIsAuto = False
                mSocket.setready(Comet.Mode.NOT_AVAILABLE)
                mainform.CrossSetStatus(objects.UserBase.Status.Now_in_call)
                mSocket.CrossLoadContact(attachmentincoming, True)

                Me.Close()
            ElseIf Errorcode = mix.constants.Errors.CONTACT_NOT_FOUND Then
                MsgBox("Contatto non trovato")
            End If
        End If
        bar.Close()
        bar = Nothing
        Cursor = Cursors.Default
    End Sub


    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Any non-empty text enables the button, even a single space. Emptying the box disables it
        ' again.
        Button1.Enabled = If(TextBox1.Text IsNot Nothing AndAlso TextBox1.Text <> "", True, False)
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when rbPhone is unchecked. This one handler therefore covers
    ''' both modes.
    ''' </summary>
    Private Sub rbPhone_CheckedChanged(sender As Object, e As EventArgs) Handles rbPhone.CheckedChanged
        cmbCampaigns.Visible = rbPhone.Checked
    End Sub
End Class
