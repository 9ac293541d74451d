' Loads a campaign's templates, data structure, objections and call treatments from BarSvc on a
' background thread into shared values, then calls pload_contacts_objects_call_back on that same
' worker thread. The callback therefore has to be assigned before load_async_contacts_objects
' runs, and any UI work it does must be marshalled to the UI thread. addTemplate fetches one
' template synchronously and merges its entries into templates.
Imports DrariRen.objects
Imports DrariRen.objects.campaign
Imports DrariRen.objects.line
Imports DrariRen.logs

Public Class once
    Public Property pload_contacts_objects_call_back As load_contacts_objects_call_back
    Delegate Sub load_contacts_objects_call_back()
    Public Sub load_async_contacts_objects()
        Dim t As New Threading.Thread(AddressOf load_contacts_objects)
        ' A background thread does not keep the process alive if the window closes mid-load.
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub load_contacts_objects()

        ' When campaign_id is 0, no service calls are made, but the callback below still fires.
        If Not campaign_id = 0 Then
            Dim b As New BarSvc.barClient
            Try
                b.Open()

                templates = b.gettemplates(sessionid, campaign_id)

                campaignDS = b.getcampaigndatastruct(sessionid, campaign_id)
                objections = b.getobjections(sessionid, campaign_id)
                calltreatment = b.GetCallTreatments(sessionid, campaign_id)
            Catch ex As Exception
                ' A call that fails, on a network fault for example, aborts the client and is
                ' logged; the callback below does not fire, as the campaign was not loaded.
                b.Abort()
                log_thread.LogConcentrator(New LogStruct("appl", "campaign not loaded: " & ex.Message, Level.fatal))
                Exit Sub
            End Try

            ' An empty dictionary that is not Nothing takes this branch, and the loop logs nothing
            ' for it.
            If Not calltreatment Is Nothing Then

                For Each ct As KeyValuePair(Of CallResults, campaign.Calls_Treatments) In calltreatment
                    log_thread.LogConcentrator(New LogStruct("appl", "loading CT:" & ct.Key & " delay :" & ct.Value.delay, Level.notification))
                Next
            Else
                ' Reached only when calltreatment is Nothing, so this always logs the fatal
                ' message.
                If calltreatment Is Nothing OrElse calltreatment.Count = 0 Then
                    log_thread.LogConcentrator(New LogStruct("appl", "CT is empty !!!!", Level.fatal))
                End If
            End If
            b.Close()
            b = Nothing
        End If
        ' Runs after a successful load or when campaign_id is 0, but never after the Exit Sub in
        ' the Catch block.
        If Not pload_contacts_objects_call_back Is Nothing Then
            pload_contacts_objects_call_back.Invoke()
        End If

    End Sub
    Public Shared Sub addTemplate(ByVal template_id As Integer)
        Dim b As New BarSvc.barClient
        b.Open()
        Dim newtemplate = b.gettemplate(sessionid, template_id)
        For Each tmpl In newtemplate
            ' Each key/value pair returned for template_id is added into the shared templates
            ' collection.
            templates.Add(tmpl.Key, tmpl.Value)
        Next
        b.Close()
        b = Nothing
    End Sub

End Class
