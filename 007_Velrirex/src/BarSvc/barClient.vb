' Gives the rest of the client an ordinary class for the remote bar service. Every operation is a
' one-line method that passes its arguments, unchanged and in the same order, to the channel that
' System.ServiceModel.ClientBase builds for the bar contract, and returns that channel's result.
' Each operation comes in a blocking form and an Async form that returns a Task. ClientBase holds
' the only state. Callers such as Search create an instance, Open it, make their calls and Close
' it.
Imports DrariRen
Imports DrariRen.objects
Namespace BarSvc


''' <summary>
''' DebuggerStepThrough makes the debugger step over these pass-through members instead of into
''' them.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
Public Class barClient
    Inherits System.ServiceModel.ClientBase(Of bar)
    Implements bar

    ''' <summary>
    ''' With no arguments, ClientBase reads the client endpoint configured for the bar contract. It
    ''' fails when none is configured, or when several are and none is chosen by name.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub

    ''' <summary>
    ''' The overloads taking an endpoint name choose among configured endpoints, and remoteAddress
    ''' replaces the configured address. The binding overload builds everything in code and reads no
    ''' configuration entry.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub

    ''' <summary>
    ''' MyBase.Channel is the typed proxy ClientBase keeps for this instance. Calling it sends the
    ''' request and waits for the reply, so service faults and transport errors surface here as
    ''' exceptions.
    ''' </summary>
    Public Function GetRecalls(ByVal sessionid As String) As System.Xml.Linq.XElement Implements bar.GetRecalls
        Return MyBase.Channel.GetRecalls(sessionid)
    End Function

    ''' <summary>
    ''' Returns a Task that completes with the same XElement the blocking call gives, so the calling
    ''' thread is not held while the service works.
    ''' </summary>
    Public Function GetRecallsAsync(ByVal sessionid As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements bar.GetRecallsAsync
        Return MyBase.Channel.GetRecallsAsync(sessionid)
    End Function

    ''' <summary>
    ''' gettemplates takes a campaign_id and gettemplate takes a template_id, and both return the
    ''' same dictionary shape. Both identifiers are plain strings, so swapping them still compiles.
    ''' </summary>
    Public Function gettemplates(ByVal sessionid As String, ByVal campaign_id As String) As System.Collections.Generic.Dictionary(Of String, objects.datatemplates.List) Implements bar.gettemplates
        Return MyBase.Channel.gettemplates(sessionid, campaign_id)
    End Function

    Public Function gettemplatesAsync(ByVal sessionid As String, ByVal campaign_id As String) As System.Threading.Tasks.Task(Of System.Collections.Generic.Dictionary(Of String, objects.datatemplates.List)) Implements bar.gettemplatesAsync
        Return MyBase.Channel.gettemplatesAsync(sessionid, campaign_id)
    End Function

    Public Function gettemplate(ByVal sessionid As String, ByVal template_id As String) As System.Collections.Generic.Dictionary(Of String, objects.datatemplates.List) Implements bar.gettemplate
        Return MyBase.Channel.gettemplate(sessionid, template_id)
    End Function

    Public Function gettemplateAsync(ByVal sessionid As String, ByVal template_id As String) As System.Threading.Tasks.Task(Of System.Collections.Generic.Dictionary(Of String, objects.datatemplates.List)) Implements bar.gettemplateAsync
        Return MyBase.Channel.gettemplateAsync(sessionid, template_id)
    End Function

    Public Function getcampaigndatastruct(ByVal sessionid As String, ByVal campaign_id As String) As objects.datatemplates.List Implements bar.getcampaigndatastruct
        Return MyBase.Channel.getcampaigndatastruct(sessionid, campaign_id)
    End Function

    Public Function getcampaigndatastructAsync(ByVal sessionid As String, ByVal campaign_id As String) As System.Threading.Tasks.Task(Of objects.datatemplates.List) Implements bar.getcampaigndatastructAsync
        Return MyBase.Channel.getcampaigndatastructAsync(sessionid, campaign_id)
    End Function

    Public Function getobjections(ByVal sessionid As String, ByVal campaign_id As String) As System.Collections.Generic.Dictionary(Of String, objects.ko_obiezione) Implements bar.getobjections
        Return MyBase.Channel.getobjections(sessionid, campaign_id)
    End Function

    Public Function getobjectionsAsync(ByVal sessionid As String, ByVal campaign_id As String) As System.Threading.Tasks.Task(Of System.Collections.Generic.Dictionary(Of String, objects.ko_obiezione)) Implements bar.getobjectionsAsync
        Return MyBase.Channel.getobjectionsAsync(sessionid, campaign_id)
    End Function

    ''' <summary>
    ''' The reply is keyed by line.CallResults values. A result absent from the reply is not a key,
    ''' and indexing the dictionary with it throws KeyNotFoundException.
    ''' </summary>
    Public Function GetCallTreatments(ByVal sessionid As String, ByVal campaign_id As String) As System.Collections.Generic.Dictionary(Of line.CallResults, campaign.Calls_Treatments) Implements bar.GetCallTreatments
        Return MyBase.Channel.GetCallTreatments(sessionid, campaign_id)
    End Function

    Public Function GetCallTreatmentsAsync(ByVal sessionid As String, ByVal campaign_id As String) As System.Threading.Tasks.Task(Of System.Collections.Generic.Dictionary(Of line.CallResults, campaign.Calls_Treatments)) Implements bar.GetCallTreatmentsAsync
        Return MyBase.Channel.GetCallTreatmentsAsync(sessionid, campaign_id)
    End Function

    ''' <summary>
    ''' The contact operations take sessionid first, then campaign_id, then contact identifiers.
    ''' They answer with an XElement, and Search reads its Code child and compares it with
    ''' mix.constants.Errors.
    ''' </summary>
    Public Function UnlockContact(ByVal sessionid As String, ByVal campaign_id As String, ByVal contactid As String, ByVal wasrecall As Boolean) As System.Xml.Linq.XElement Implements bar.UnlockContact
        Return MyBase.Channel.UnlockContact(sessionid, campaign_id, contactid, wasrecall)
    End Function

    Public Function UnlockContactAsync(ByVal sessionid As String, ByVal campaign_id As String, ByVal contactid As String, ByVal wasrecall As Boolean) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements bar.UnlockContactAsync
        Return MyBase.Channel.UnlockContactAsync(sessionid, campaign_id, contactid, wasrecall)
    End Function

    ''' <summary>
    ''' Search calls this with the typed contact ID and reads Code and template_id as direct
    ''' children of the reply.
    ''' </summary>
    Public Function GetContactCID(ByVal sessionid As String, ByVal campaign_id As String, ByVal contactid As String) As System.Xml.Linq.XElement Implements bar.GetContactCID
        Return MyBase.Channel.GetContactCID(sessionid, campaign_id, contactid)
    End Function

    Public Function GetContactCIDAsync(ByVal sessionid As String, ByVal campaign_id As String, ByVal contactid As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements bar.GetContactCIDAsync
        Return MyBase.Channel.GetContactCIDAsync(sessionid, campaign_id, contactid)
    End Function

    ''' <summary>
    ''' Search sends the typed number as telnum and its Cuid value as customer_id, then looks for
    ''' contact_id and template_id anywhere beneath the reply.
    ''' </summary>
    Public Function getcontactbyphone(ByVal sessionid As String, ByVal campaign_id As String, ByVal telnum As String, ByVal customer_id As String) As System.Xml.Linq.XElement Implements bar.getcontactbyphone
        Return MyBase.Channel.getcontactbyphone(sessionid, campaign_id, telnum, customer_id)
    End Function

    Public Function getcontactbyphoneAsync(ByVal sessionid As String, ByVal campaign_id As String, ByVal telnum As String, ByVal customer_id As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements bar.getcontactbyphoneAsync
        Return MyBase.Channel.getcontactbyphoneAsync(sessionid, campaign_id, telnum, customer_id)
    End Function

    ''' <summary>
    ''' All five arguments are strings matched by position, so their order must follow the contract
    ''' exactly.
    ''' </summary>
    Public Function GetContact(ByVal sessionid As String, ByVal campaign_id As String, ByVal contactid As String, ByVal templateid As String, ByVal customer_id As String) As System.Xml.Linq.XElement Implements bar.GetContact
        Return MyBase.Channel.GetContact(sessionid, campaign_id, contactid, templateid, customer_id)
    End Function

    Public Function GetContactAsync(ByVal sessionid As String, ByVal campaign_id As String, ByVal contactid As String, ByVal templateid As String, ByVal customer_id As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements bar.GetContactAsync
        Return MyBase.Channel.GetContactAsync(sessionid, campaign_id, contactid, templateid, customer_id)
    End Function

    ''' <summary>
    ''' The contact goes out as a whole XElement and the answer comes back as another. This class
    ''' neither inspects nor changes either one.
    ''' </summary>
    Public Function SaveContact(ByVal sessionid As String, ByVal contact As System.Xml.Linq.XElement) As System.Xml.Linq.XElement Implements bar.SaveContact
        Return MyBase.Channel.SaveContact(sessionid, contact)
    End Function

    Public Function SaveContactAsync(ByVal sessionid As String, ByVal contact As System.Xml.Linq.XElement) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements bar.SaveContactAsync
        Return MyBase.Channel.SaveContactAsync(sessionid, contact)
    End Function

    Public Function GetLastCalls(ByVal sessionid As String, ByVal onlyconnected As Boolean, ByVal data As String) As System.Xml.Linq.XElement Implements bar.GetLastCalls
        Return MyBase.Channel.GetLastCalls(sessionid, onlyconnected, data)
    End Function

    Public Function GetLastCallsAsync(ByVal sessionid As String, ByVal onlyconnected As Boolean, ByVal data As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements bar.GetLastCallsAsync
        Return MyBase.Channel.GetLastCallsAsync(sessionid, onlyconnected, data)
    End Function
End Class
End Namespace
