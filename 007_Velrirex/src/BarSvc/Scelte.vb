' Declares two WCF service contracts: BarSvc.bar covers recalls, templates, campaign data
' structures, objections, call treatments, contact lookup and saving, and recent calls, while
' StartSvc.Start covers an address query, RSA public-key exchange, several login forms, password
' updates and news. Each operation is declared twice, once blocking and once returning a Task, and
' both forms carry the same Action and ReplyAction so they address one service operation. Every
' operation is request-reply, and most replies come back as XElement, leaving their structure for
' the caller to read. Nothing in these declarations enforces an order of calls; the session id
' strings that almost every operation takes are the only link between them.
Imports System.Threading.Tasks
Imports DrariRen.Base
Imports DrariRen.objects.line
Imports System.Xml.Linq
Imports DrariRen.objects
Imports System.Security.Cryptography

Namespace BarSvc
    ''' <summary>
    ''' Namespace "" places the contract's messages in the empty XML namespace, and
    ''' ConfigurationName is the name an endpoint's contract setting in configuration must use to
    ''' bind to this interface; both must match the service side for messages to be matched to
    ''' operations.
    ''' </summary>
    <System.ServiceModel.ServiceContract(Namespace:="", ConfigurationName:="BarSvc.bar"), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>
    Public Interface bar

        ''' <summary>
        ''' This synchronous form and GetRecallsAsync share the action urn:bar/GetRecalls, and WCF
        ''' treats a Task-returning method named with an Async suffix as the asynchronous form of
        ''' the matching operation, so the two action strings must always be changed together.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/GetRecalls", ReplyAction:="urn:bar/GetRecallsResponse")>
        Function GetRecalls(sessionid As String) As System.Xml.Linq.XElement

        ''' <summary>
        ''' Returns a Task that completes when the reply arrives, carrying the same XElement that
        ''' GetRecalls returns directly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/GetRecalls", ReplyAction:="urn:bar/GetRecallsResponse")>
        Function GetRecallsAsync(sessionid As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' The reply is a dictionary keyed by String with datatemplates.List values; as a
        ''' dictionary it cannot hold two entries with the same key.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/gettemplates", ReplyAction:="urn:bar/gettemplatesResponse")>
        Function gettemplates(sessionid As String, campaign_id As String) As System.Collections.Generic.Dictionary(Of String, DrariRen.objects.datatemplates.List)

        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/gettemplates", ReplyAction:="urn:bar/gettemplatesResponse")>
        Function gettemplatesAsync(sessionid As String, campaign_id As String) As System.Threading.Tasks.Task(Of System.Collections.Generic.Dictionary(Of String, DrariRen.objects.datatemplates.List))

        ''' <summary>
        ''' Takes a single template_id yet returns the same dictionary shape as gettemplates, so one
        ''' piece of caller code can read either reply.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/gettemplate", ReplyAction:="urn:bar/gettemplateResponse")>
        Function gettemplate(sessionid As String, template_id As String) As System.Collections.Generic.Dictionary(Of String, DrariRen.objects.datatemplates.List)

        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/gettemplate", ReplyAction:="urn:bar/gettemplateResponse")>
        Function gettemplateAsync(sessionid As String, template_id As String) As System.Threading.Tasks.Task(Of System.Collections.Generic.Dictionary(Of String, DrariRen.objects.datatemplates.List))

        ''' <summary>
        ''' Returns one datatemplates.List for the campaign rather than a dictionary of them as
        ''' gettemplates does.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/getcampaigndatastruct", ReplyAction:="urn:bar/getcampaigndatastructResponse")>
        Function getcampaigndatastruct(sessionid As String, campaign_id As String) As DrariRen.objects.datatemplates.List

        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/getcampaigndatastruct", ReplyAction:="urn:bar/getcampaigndatastructResponse")>
        Function getcampaigndatastructAsync(sessionid As String, campaign_id As String) As System.Threading.Tasks.Task(Of DrariRen.objects.datatemplates.List)

        ''' <summary>
        ''' Objections come back keyed by String, with ko_obiezione values, scoped by campaign_id.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/getobjections", ReplyAction:="urn:bar/getobjectionsResponse")>
        Function getobjections(sessionid As String, campaign_id As String) As System.Collections.Generic.Dictionary(Of String, DrariRen.objects.ko_obiezione)

        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/getobjections", ReplyAction:="urn:bar/getobjectionsResponse")>
        Function getobjectionsAsync(sessionid As String, campaign_id As String) As System.Threading.Tasks.Task(Of System.Collections.Generic.Dictionary(Of String, DrariRen.objects.ko_obiezione))

        ''' <summary>
        ''' Keys here are line.CallResults values rather than strings, so the serializer must be
        ''' able to write and read CallResults as dictionary keys; changing that type changes the
        ''' shape of this reply.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/GetCallTreatments", ReplyAction:="urn:bar/GetCallTreatmentsResponse")>
        Function GetCallTreatments(sessionid As String, campaign_id As String) As System.Collections.Generic.Dictionary(Of DrariRen.objects.line.CallResults, DrariRen.objects.campaign.Calls_Treatments)

        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/GetCallTreatments", ReplyAction:="urn:bar/GetCallTreatmentsResponse")>
        Function GetCallTreatmentsAsync(sessionid As String, campaign_id As String) As System.Threading.Tasks.Task(Of System.Collections.Generic.Dictionary(Of DrariRen.objects.line.CallResults, DrariRen.objects.campaign.Calls_Treatments))

        ''' <summary>
        ''' Message element names are taken from parameter names, so renaming contactid or wasrecall
        ''' here would no longer match the elements the service reads.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/UnlockContact", ReplyAction:="urn:bar/UnlockContactResponse")>
        Function UnlockContact(sessionid As String, campaign_id As String, contactid As String, wasrecall As Boolean) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/UnlockContact", ReplyAction:="urn:bar/UnlockContactResponse")>
        Function UnlockContactAsync(sessionid As String, campaign_id As String, contactid As String, wasrecall As Boolean) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' Same session, campaign and contact inputs as UnlockContact, without the wasrecall flag.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/GetContactCID", ReplyAction:="urn:bar/GetContactCIDResponse")>
        Function GetContactCID(sessionid As String, campaign_id As String, contactid As String) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/GetContactCID", ReplyAction:="urn:bar/GetContactCIDResponse")>
        Function GetContactCIDAsync(sessionid As String, campaign_id As String, contactid As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' Looks a contact up by telnum instead of by contact id, with customer_id passed alongside
        ''' the campaign.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/getcontactbyphone", ReplyAction:="urn:bar/getcontactbyphoneResponse")>
        Function getcontactbyphone(sessionid As String, campaign_id As String, telnum As String, customer_id As String) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/getcontactbyphone", ReplyAction:="urn:bar/getcontactbyphoneResponse")>
        Function getcontactbyphoneAsync(sessionid As String, campaign_id As String, telnum As String, customer_id As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' Takes five strings that WCF writes as elements in declared order, so reordering these
        ''' parameters changes the message even though the types stay the same.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/GetContact", ReplyAction:="urn:bar/GetContactResponse")>
        Function GetContact(sessionid As String, campaign_id As String, contactid As String, templateid As String, customer_id As String) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/GetContact", ReplyAction:="urn:bar/GetContactResponse")>
        Function GetContactAsync(sessionid As String, campaign_id As String, contactid As String, templateid As String, customer_id As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' The contact travels as an XElement embedded in the request as-is, so this contract does
        ''' not check its content against any schema; the reply is likewise raw XML.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/SaveContact", ReplyAction:="urn:bar/SaveContactResponse")>
        Function SaveContact(sessionid As String, contact As System.Xml.Linq.XElement) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/SaveContact", ReplyAction:="urn:bar/SaveContactResponse")>
        Function SaveContactAsync(sessionid As String, contact As System.Xml.Linq.XElement) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' data is sent as a plain String, so any format it must follow is agreed between caller
        ''' and service rather than checked here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/GetLastCalls", ReplyAction:="urn:bar/GetLastCallsResponse")>
        Function GetLastCalls(sessionid As String, onlyconnected As Boolean, data As String) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute(Action:="urn:bar/GetLastCalls", ReplyAction:="urn:bar/GetLastCallsResponse")>
        Function GetLastCallsAsync(sessionid As String, onlyconnected As Boolean, data As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)
    End Interface
End Namespace

Namespace StartSvc

    ''' <summary>
    ''' Same attribute pattern as the bar contract: empty XML namespace, with ConfigurationName
    ''' StartSvc.Start used to bind endpoints in configuration.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     System.ServiceModel.ServiceContractAttribute(Namespace:="", ConfigurationName:="StartSvc.Start")> _
    Public Interface Start

        ''' <summary>
        ''' Takes no arguments and, unlike every other operation in either contract, does not
        ''' involve a session id.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/GetIp", ReplyAction:="urn:Start/GetIpResponse")> _
        Function GetIp() As String

        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/GetIp", ReplyAction:="urn:Start/GetIpResponse")> _
        Function GetIpAsync() As System.Threading.Tasks.Task(Of String)

        ''' <summary>
        ''' RSAParameters is a structure whose fields are byte arrays, so the reply carries the key
        ''' as serialized byte arrays.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/GetPublicKey", ReplyAction:="urn:Start/GetPublicKeyResponse")> _
        Function GetPublicKey(ByVal SessionID As String) As System.Security.Cryptography.RSAParameters

        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/GetPublicKey", ReplyAction:="urn:Start/GetPublicKeyResponse")> _
        Function GetPublicKeyAsync(ByVal SessionID As String) As System.Threading.Tasks.Task(Of System.Security.Cryptography.RSAParameters)

        ''' <summary>
        ''' Same SessionID input as GetPublicKey, but the reply is an XElement instead of an
        ''' RSAParameters structure.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/GetPublicKeySL", ReplyAction:="urn:Start/GetPublicKeySLResponse")> _
        Function GetPublicKeySL(ByVal SessionID As String) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/GetPublicKeySL", ReplyAction:="urn:Start/GetPublicKeySLResponse")> _
        Function GetPublicKeySLAsync(ByVal SessionID As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' RSAParameters appears unqualified here and resolves through the
        ''' System.Security.Cryptography import at the top, so that import is needed for this line
        ''' to compile; update is a plain flag passed to the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/SetPublicKey", ReplyAction:="urn:Start/SetPublicKeyResponse")> _
        Function SetPublicKey(ByVal SessionID As String, ByVal key As RSAParameters, ByVal update As Boolean) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/SetPublicKey", ReplyAction:="urn:Start/SetPublicKeyResponse")> _
        Function SetPublicKeyAsync(ByVal SessionID As String, ByVal key As RSAParameters, ByVal update As Boolean) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' The username is a String but the password is a Byte array, and sessionId comes third,
        ''' unlike the bar operations that put the session first.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/Login", ReplyAction:="urn:Start/LoginResponse")> _
        Function Login(ByVal Username As String, ByVal password() As Byte, ByVal sessionId As String, ByVal station As String) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/Login", ReplyAction:="urn:Start/LoginResponse")> _
        Function LoginAsync(ByVal Username As String, ByVal password() As Byte, ByVal sessionId As String, ByVal station As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' Unlike Login, both username and password are Byte arrays, and the session id comes
        ''' first, followed by Station.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/WSLogin", ReplyAction:="urn:Start/WSLoginResponse")> _
        Function WSLogin(ByVal sessionid As String, ByVal username() As Byte, ByVal password() As Byte, ByVal Station As String) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/WSLogin", ReplyAction:="urn:Start/WSLoginResponse")> _
        Function WSLoginAsync(ByVal sessionid As String, ByVal username() As Byte, ByVal password() As Byte, ByVal Station As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' Same as WSLogin without the Station parameter.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/WSLoginNoStation", ReplyAction:="urn:Start/WSLoginNoStationResponse")> _
        Function WSLoginNoStation(ByVal sessionid As String, ByVal username() As Byte, ByVal password() As Byte) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute( _
            Action:="urn:Start/WSLoginNoStation", ReplyAction:="urn:Start/WSLoginNoStationResponse")> _
        Function WSLoginNoStationAsync( _
                    ByVal sessionid As String, _
                    ByVal username() As Byte, _
                    ByVal password() As Byte _
            ) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' Parameter order differs from most operations, with password first and sessionid third;
        ''' upd_lastaccess is a flag passed to the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute( _
            Action:="urn:Start/updatepassword", ReplyAction:="urn:Start/updatepasswordResponse")> _
        Function updatepassword( _
                    ByVal password() As Byte, _
                    ByVal id As String, _
                    ByVal sessionid As String, _
                    ByVal upd_lastaccess As Boolean _
            ) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute( _
            Action:="urn:Start/updatepassword", ReplyAction:="urn:Start/updatepasswordResponse")> _
        Function updatepasswordAsync( _
                    ByVal password() As Byte, _
                    ByVal id As String, _
                    ByVal sessionid As String, _
                    ByVal upd_lastaccess As Boolean _
            ) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

        ''' <summary>
        ''' Takes a category string alongside the session id and returns the reply as XElement.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/GetNews", ReplyAction:="urn:Start/GetNewsResponse")> _
        Function GetNews(ByVal sessionid As String, ByVal category As String) As System.Xml.Linq.XElement

        <System.ServiceModel.OperationContractAttribute(Action:="urn:Start/GetNews", ReplyAction:="urn:Start/GetNewsResponse")> _
        Function GetNewsAsync(ByVal sessionid As String, ByVal category As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement)

    End Interface
End Namespace
