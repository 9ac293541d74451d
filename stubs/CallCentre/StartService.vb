' Stand-in (stubs/CallCentre) for the sign-in web service StartSvc the agent desktop's login window calls
' (GetPublicKey, WSLogin), and the one WCF host that serves it and BarSvc on 127.0.0.1:8781.
Imports System.Security.Cryptography
Imports System.ServiceModel
Imports System.Text
Imports DrariRen.mix

Namespace StartSvc
    ''' <summary>
    ''' The operations of the agent desktop's StartSvc.Start contract (Scelte.vb) that it calls: same contract name,
    ''' empty namespace, operation and parameter names and actions.
    ''' </summary>
    <ServiceContract(Name:="Start", Namespace:="")>
    Public Interface Start
        <OperationContract(Action:="urn:Start/GetPublicKey", ReplyAction:="urn:Start/GetPublicKeyResponse")>
        Function GetPublicKey(ByVal SessionID As String) As RSAParameters

        <OperationContract(Action:="urn:Start/WSLogin", ReplyAction:="urn:Start/WSLoginResponse")>
        Function WSLogin(ByVal sessionid As String, ByVal username() As Byte, ByVal password() As Byte, ByVal Station As String) As XElement
    End Interface
End Namespace

''' <summary>
''' Both contracts at one endpoint: Mono's host answers concurrent requests of two endpoints on one port with each
''' other's replies. Their actions tell the operations apart.
''' </summary>
<ServiceContract(Name:="CallCentre", Namespace:="")>
Public Interface IServices
    Inherits StartSvc.Start, BarSvc.bar
End Interface

''' <summary>
''' The web services StartSvc and BarSvc, one instance for every request.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple, IncludeExceptionDetailInFaults:=True)>
Partial Friend Class Services
    Implements IServices

    ''' <summary>
    ''' Opens the host with both endpoints on BasicHttpBinding, quotas large enough for the templates.
    ''' </summary>
    Shared Function Open() As ServiceHost
        Dim binding As New BasicHttpBinding With {.MaxReceivedMessageSize = 10485760, .MaxBufferSize = 10485760}
        With binding.ReaderQuotas
            .MaxStringContentLength = 10485760
            .MaxArrayLength = 10485760
            .MaxBytesPerRead = 10485760
            .MaxNameTableCharCount = 10485760
            .MaxDepth = 64
        End With
        ' The one endpoint listens on the port's root and takes the requests sent to /StartSvc and /BarSvc.
        Dim h As New ServiceHost(New Services)
        h.AddServiceEndpoint(GetType(IServices), binding, "http://127.0.0.1:8781/")
        h.Open()
        h.ChannelDispatchers.OfType(Of Dispatcher.ChannelDispatcher).Single.Endpoints.Single.AddressFilter = New Dispatcher.MatchAllMessageFilter
        Return h
    End Function

    ''' <summary>
    ''' Starts a session: a new RSA key for it, whose public part the client encrypts the credentials with.
    ''' </summary>
    Public Function GetPublicKey(SessionID As String) As RSAParameters Implements StartSvc.Start.GetPublicKey
        Dim s As New Session
        SyncLock Lock
            Sessions(SessionID) = s
        End SyncLock
        Return s.Rsa.ExportParameters(False)
    End Function

    ''' <summary>
    ''' Decrypts user and password with the session's key and, for an agent of the data file, binds the session to
    ''' the agent and station and answers the agent's data; else Code WrongUidPwd.
    ''' </summary>
    Public Function WSLogin(sessionid As String, username() As Byte, password() As Byte, Station As String) As XElement Implements StartSvc.Start.WSLogin
        SyncLock Lock
            Dim s As Session = Nothing
            Dim user As String = Nothing, pwd As String = Nothing
            If sessionid IsNot Nothing AndAlso Sessions.TryGetValue(sessionid, s) Then
                Try
                    user = Encoding.UTF8.GetString(s.Rsa.Decrypt(username, False))
                    pwd = Encoding.UTF8.GetString(s.Rsa.Decrypt(password, False))
                Catch ex As CryptographicException
                End Try
            End If
            Dim agent = Data.Root.Element("agents").Elements("agent").FirstOrDefault(Function(a) user IsNot Nothing AndAlso a.@username = user AndAlso a.@password = pwd)
            If agent Is Nothing Then Return <response><Code><%= CInt(constants.Errors.WrongUidPwd) %></Code></response>
            s.Agent = agent
            s.Station = Station
            Dim signin = Data.Root.Element("signin")
            Dim c = Campaign(agent.@campaign)
            Return <response>
                       <Code><%= CInt(constants.Errors.noError) %></Code>
                       <proxyip><%= signin.@proxyip %></proxyip>
                       <proxyport><%= signin.@proxyport %></proxyport>
                       <ext_ip><%= signin.@ext_ip %></ext_ip>
                       <ext_port><%= signin.@ext_port %></ext_port>
                       <loglevel><%= signin.@loglevel %></loglevel>
                       <uid><%= agent.@uid %></uid>
                       <name><%= agent.@name %></name>
                       <surname><%= agent.@surname %></surname>
                       <Cuid><%= agent.@Cuid %></Cuid>
                       <campaigns><%= If(c Is Nothing, "0", c.@id) %></campaigns>
                       <campaign_name><%= If(c Is Nothing, "", c.@name) %></campaign_name>
                       <%= From id In agent.@campaigns.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                           Select <availablecampaigns><campaign_id><%= id %></campaign_id><name><%= Campaign(id).@name %></name></availablecampaigns> %>
                   </response>
        End SyncLock
    End Function
End Class
