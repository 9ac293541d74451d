''' <summary>
''' Shows one contact in a form: it fetches the contact from the BarSvc service into CmainBuilder1,
''' and when CmainBuilder1 raises SaveContact it sends the XML back, raises saved and closes. The
''' contactSaved flag links saving and closing. Closing an unsaved contact asks for confirmation and
''' unlocks it on the service. The Save button is disabled during a call, and CrosssUpdateStatus
''' lets other threads request that update.
''' </summary>
Public Class contact

    Event saved(ByVal esito As DrariRen.objects.contact_base.esiti)
    Private Delegate Sub delegateUpdateStatus()
    Dim PtrdelegateCrossupdateStatus As New delegateUpdateStatus(AddressOf PrivUpdateStatus)
    Dim contactSaved As Boolean = False

    Private Sub PrivUpdateStatus()

        ' Saving is blocked only while a call is TALKING or Dialing.
        If Vars.Status = DrariRen.objects.UserBase.Status.TALKING OrElse Vars.Status = DrariRen.objects.UserBase.Status.Dialing Then
            CmainBuilder1.btSave.Enabled = False
        Else
            CmainBuilder1.btSave.Enabled = True
        End If


    End Sub

    Sub CrosssUpdateStatus()

        Try
            ' BeginInvoke queues the update on the form's UI thread. Any exception, such as one
            ' thrown when the window handle does not exist yet, is swallowed.
            Me.BeginInvoke(PtrdelegateCrossupdateStatus, Nothing)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub contact_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The form cannot close during a TALKING call, but Dialing does not block closing.
        If Vars.Status = DrariRen.objects.UserBase.Status.TALKING Then
            e.Cancel = True
            Exit Sub
        End If

        If Not contactSaved Then
            If MsgBox("Chiudere il contatto senza salvarlo ? ", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "Contatto non salvato") = MsgBoxResult.No Then
                e.Cancel = True
            Else
                ' Answering Yes releases the contact's lock on the service. The flag is then set,
                ' so a later close will not prompt again.
                Dim client As New BarSvc.barClient
                client.Open()
                client.UnlockContact(Vars.sessionid, CmainBuilder1.campaign_id, CmainBuilder1.ContactID, CmainBuilder1.wasrecall)
                contactSaved = True
                client.Close()
                client = Nothing
            End If
        End If

        ' This also runs when the user answered No and the close was cancelled.
        Vars.ready_manual_requested = False


    End Sub

    Private Sub contact_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Location = New Point(0, 0)
    End Sub

    Public Property callresult() As DrariRen.objects.line.CallResults
        Get
            Return CmainBuilder1.callresult
        End Get
        Set(ByVal value As DrariRen.objects.line.CallResults)
            CmainBuilder1.callresult = value
        End Set
    End Property

    Sub loadContact(ByVal contact_campaign_id As Integer, ByVal contact_id As String, ByVal template_id As Integer, ByVal number As String, ByVal callresult As DrariRen.objects.line.CallResults, ByVal _ismanual As Boolean)

        Dim dbclient As New BarSvc.barClient
        dbclient.Open()
        Dim mainstruct = dbclient.GetContact(Vars.sessionid, contact_campaign_id, contact_id, template_id, Vars.Cuid)


        CmainBuilder1.LoadContact(mainstruct, number, template_id, callresult, _ismanual)

        ' This takes the value of the first id_list descendant in the returned XML.
        Vars.current_call.list_id = mainstruct...<id_list>.Value

        dbclient.Close()
        dbclient = Nothing

    End Sub

    Private Sub CmainBuilder1_SaveContact(ByVal mainstruct As System.Xml.Linq.XElement) Handles CmainBuilder1.SaveContact

        Dim c As New BarSvc.barClient
        c.Open()
        c.SaveContact(Vars.sessionid, mainstruct)

        ' The esito text is converted to the esiti type when the event is raised.
        RaiseEvent saved(mainstruct...<esito>.Value)
        contactSaved = True

        c.Close()
        c = Nothing

        ' FormClosing skips the prompt here because contactSaved is already True.
        Me.Close()

    End Sub


    Private Sub CmainBuilder1_Load(sender As Object, e As EventArgs) Handles CmainBuilder1.Load

    End Sub
End Class
