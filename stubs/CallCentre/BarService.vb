' Stand-in (stubs/CallCentre) for the CRM web service BarSvc the agent desktop loads and saves its contacts with:
' templates, campaign fields, objections, call treatments, contacts, recalls and calls of the data file.
Imports DrariRen.mix
Imports DrariRen.objects

Partial Friend Class Services

    Private Shared Function Answer(code As constants.Errors, ParamArray content() As Object) As XElement
        Return New XElement("response", New XElement("Code", CInt(code)), content)
    End Function

    ''' <summary>
    ''' A template built from field elements (attributes named as field_base's properties, item children for a dlist).
    ''' </summary>
    Private Shared Function Template(id As String, fields As IEnumerable(Of XElement)) As datatemplates.List
        Dim t As New datatemplates.List With {.template_id = CInt(id)}
        For Each f In fields
            Dim fb = FromAttributes(Of datatemplates.field_base)(f)
            For Each i In f.Elements("item")
                fb.enum_collection.Add(FromAttributes(Of datatemplates.field_base.enum_item)(i))
            Next
            t.fields.Add(fb)
        Next
        Return t
    End Function

    Private Shared Function Templates(ids As IEnumerable(Of String)) As Dictionary(Of String, datatemplates.List)
        Dim d As New Dictionary(Of String, datatemplates.List)
        For Each t In Data.Root.Element("templates").Elements("template").Where(Function(x) ids.Contains(x.@id))
            d(t.@id) = Template(t.@id, t.Elements("field"))
        Next
        Return d
    End Function

    ''' <summary>
    ''' The templates of the campaign's lists.
    ''' </summary>
    Public Function gettemplates(sessionid As String, campaign_id As String) As Dictionary(Of String, datatemplates.List)
        SyncLock Lock
            Dim c = Campaign(campaign_id)
            If c Is Nothing Then Return New Dictionary(Of String, datatemplates.List)
            Return Templates(c.Elements("list").Select(Function(l) l.@template).ToList)
        End SyncLock
    End Function

    Public Function gettemplate(sessionid As String, template_id As String) As Dictionary(Of String, datatemplates.List)
        SyncLock Lock
            Return Templates({template_id})
        End SyncLock
    End Function

    ''' <summary>
    ''' The campaign's own fields, as a template whose id is the campaign's.
    ''' </summary>
    Public Function getcampaigndatastruct(sessionid As String, campaign_id As String) As datatemplates.List
        SyncLock Lock
            Dim c = Campaign(campaign_id)
            If c Is Nothing Then Return New datatemplates.List
            Return Template(c.@id, c.Element("fields").Elements("field"))
        End SyncLock
    End Function

    Public Function getobjections(sessionid As String, campaign_id As String) As Dictionary(Of String, ko_obiezione)
        SyncLock Lock
            Dim d As New Dictionary(Of String, ko_obiezione)
            Dim c = Campaign(campaign_id)
            If c IsNot Nothing Then
                For Each o In c.Elements("objection")
                    d(o.@id) = FromAttributes(Of ko_obiezione)(o)
                Next
            End If
            Return d
        End SyncLock
    End Function

    Public Function GetCallTreatments(sessionid As String, campaign_id As String) As Dictionary(Of line.CallResults, campaign.Calls_Treatments)
        SyncLock Lock
            Dim d As New Dictionary(Of line.CallResults, campaign.Calls_Treatments)
            Dim c = Campaign(campaign_id)
            If c IsNot Nothing Then
                For Each t In c.Elements("treatment")
                    d(CType(CInt(t.@result), line.CallResults)) = FromAttributes(Of campaign.Calls_Treatments)(t)
                Next
            End If
            Return d
        End SyncLock
    End Function

    ''' <summary>
    ''' The contact (its elements, in the data file's order) inside a response with Code; the agent now has it
    ''' open (locked).
    ''' </summary>
    Public Function GetContact(sessionid As String, campaign_id As String, contactid As String, templateid As String, customer_id As String) As XElement
        SyncLock Lock
            Dim c = FindContact(contactid)
            If c Is Nothing Then Return Answer(constants.Errors.CONTACT_NOT_FOUND)
            c.SetAttributeValue("locked", AgentOf(sessionid)?.@uid)
            ' A contact never scheduled or called has no schedule or timestamp to send (the desktop reads them as dates).
            Return Answer(constants.Errors.success, New XElement("contact", c.Elements.Where(Function(e) e.Value <> "" OrElse (e.Name <> "schedule" AndAlso e.Name <> "timestamp"))))
        End SyncLock
    End Function

    Private Shared Function Found(c As XElement) As XElement
        If c Is Nothing Then Return Answer(constants.Errors.CONTACT_NOT_FOUND)
        Return Answer(constants.Errors.success, c.Element("contact_id"), New XElement("template_id", TemplateOf(c)))
    End Function

    Public Function GetContactCID(sessionid As String, campaign_id As String, contactid As String) As XElement
        SyncLock Lock
            Return Found(Contacts.FirstOrDefault(Function(c) c.<campaign_id>.Value = campaign_id AndAlso c.<contact_id>.Value = contactid))
        End SyncLock
    End Function

    Public Function getcontactbyphone(sessionid As String, campaign_id As String, telnum As String, customer_id As String) As XElement
        SyncLock Lock
            Return Found(Contacts.FirstOrDefault(Function(c) c.<campaign_id>.Value = campaign_id AndAlso c.<numbers>.<number>.Any(Function(n) n.Value = Trim(telnum))))
        End SyncLock
    End Function

    Public Function UnlockContact(sessionid As String, campaign_id As String, contactid As String, wasrecall As Boolean) As XElement
        SyncLock Lock
            Dim c = FindContact(contactid)
            If c Is Nothing Then Return Answer(constants.Errors.CONTACT_NOT_FOUND)
            c.SetAttributeValue("locked", Nothing)
            Return Answer(constants.Errors.success)
        End SyncLock
    End Function

    ''' <summary>
    ''' Stores what the agent's struct carries into the contact: outcome, schedule, attempts, enabled, the agent of a
    ''' personal recall (esito -15, scheduled_op), objection, fields (record and contact), new numbers and notes
    ''' (new, modified, deleted); the contact is then unlocked.
    ''' </summary>
    Public Function SaveContact(sessionid As String, contact As XElement) As XElement
        SyncLock Lock
            Dim c = FindContact(contact.<contact_id>.Value)
            If c Is Nothing Then Return Answer(constants.Errors.CONTACT_NOT_FOUND)
            For Each name In {"esito", "schedule", "attempts", "obiezione"}
                If contact.Element(name) IsNot Nothing Then c.SetElementValue(name, contact.Element(name).Value)
            Next
            c.SetElementValue("timestamp", Now.ToString(Stamp))
            If contact.Element("enabled") IsNot Nothing Then c.SetAttributeValue("enabled", contact.Element("enabled").Value)
            c.SetAttributeValue("scheduled_op", If(contact.<esito>.Value = CInt(contact_base.esiti.NeedRecallPersonal).ToString, contact.<scheduled_op>.Value, Nothing))
            For Each f In contact.Elements("contact").Elements.Concat(contact.Elements("record").Elements)
                If f.Name = "NewNumber" Then
                    c.Element("numbers").Add(New XElement("number", f.Value))
                Else
                    c.SetElementValue(f.Name, f.Value)
                End If
            Next
            Dim agent = AgentOf(sessionid)
            For Each n In contact.Elements("notes").Elements("note")
                Dim id = n.<note_id>.Value
                Dim old = c.Elements("notes").FirstOrDefault(Function(x) id <> "" AndAlso x.<note_id>.Value = id)
                If n.<deleted>.Value = "true" Then
                    If old IsNot Nothing Then old.Remove()
                ElseIf old Is Nothing Then
                    Dim last = Data.Descendants("notes").Select(Function(x) CInt(x.<note_id>.Value)).DefaultIfEmpty(0).Max
                    Dim place = If(c.Elements("notes").LastOrDefault, c.Element("numbers"))
                    place.AddAfterSelf(<notes>
                                           <note_id><%= last + 1 %></note_id>
                                           <campaign_id><%= c.<campaign_id>.Value %></campaign_id>
                                           <customer_id><%= n.<customer_id>.Value %></customer_id>
                                           <user_id><%= If(agent?.@uid, n.<user_id>.Value) %></user_id>
                                           <name><%= n.<name>.Value %></name>
                                           <surname><%= n.<surname>.Value %></surname>
                                           <note><%= n.<note>.Value %></note>
                                           <timestamp><%= Now.ToString(Stamp) %></timestamp>
                                       </notes>)
                ElseIf n.<modified>.Value = "true" Then
                    old.SetElementValue("note", n.<note>.Value)
                End If
            Next
            c.SetAttributeValue("locked", Nothing)
            Return Answer(constants.Errors.success)
        End SyncLock
    End Function

    ''' <summary>
    ''' The agent's personal recalls: contacts with esito -15 whose scheduled_op is the agent.
    ''' </summary>
    Public Function GetRecalls(sessionid As String) As XElement
        SyncLock Lock
            Dim uid = AgentOf(sessionid)?.@uid
            Dim recalls As New List(Of XElement)
            For Each c In Contacts.Where(Function(x) uid IsNot Nothing AndAlso x.<esito>.Value = "-15" AndAlso x.@scheduled_op = uid)
                Dim t = TemplateOf(c)
                Dim visible = Data.Root.Element("templates").Elements("template").Where(Function(x) x.@id = t).Elements("field").Where(Function(f) f.@visibility = "true")
                recalls.Add(<recall>
                                <contact_id><%= c.<contact_id>.Value %></contact_id>
                                <campaign_id><%= c.<campaign_id>.Value %></campaign_id>
                                <template_id><%= t %></template_id>
                                <name><%= Campaign(c.<campaign_id>.Value)?.@name %></name>
                                <identification><%= String.Concat(visible.Select(Function(f) c.Element(f.@field_name)?.Value & " ")) %></identification>
                                <number><%= c.<numbers>.<number>.Value %></number>
                                <note><%= c.Elements("notes").LastOrDefault()?.<note>.Value %></note>
                                <uts><%= CLng((ParseStamp(c.<schedule>.Value) - New Date(1970, 1, 1)).TotalSeconds) %></uts>
                            </recall>)
            Next
            Return Answer(constants.Errors.success, recalls)
        End SyncLock
    End Function

    ''' <summary>
    ''' The agent's calls of a date ("yyyy-MM-dd"), only the connected ones (result 300) when asked.
    ''' </summary>
    Public Function GetLastCalls(sessionid As String, onlyconnected As Boolean, data As String) As XElement
        SyncLock Lock
            Dim uid = AgentOf(sessionid)?.@uid
            Return Answer(constants.Errors.success, From k In Host.Data.Root.Element("calls").Elements("call")
                                                    Where uid IsNot Nothing AndAlso k.@uid = uid AndAlso k.<ts>.Value.StartsWith(data) AndAlso
                                                          (Not onlyconnected OrElse k.<esito>.Value = CInt(line.CallResults.RisultatoChiamataCollegata).ToString)
                                                    Select New XElement("call", k.Elements))
        End SyncLock
    End Function
End Class
