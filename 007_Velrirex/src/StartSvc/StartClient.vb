' Gives the client an ordinary class for the remote Start service. It is a ClientBase subclass in
' which each operation passes its arguments unchanged to MyBase.Channel and returns the result, in
' both a blocking and a Task-returning form. The operations read an IP, get and set a session's
' public key, log in in three ways, update a password and fetch news by category. Nothing here
' encrypts, checks or stores anything: byte-array credentials leave exactly as they arrive.
Imports System
Imports System.Xml.Serialization


Namespace StartSvc

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these forwarding members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
            System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class StartClient
        Inherits System.ServiceModel.ClientBase(Of StartSvc.Start)
        Implements StartSvc.Start

        ''' <summary>
        ''' Uses the single endpoint configured for the Start contract. The other overloads choose
        ''' an endpoint by name, replace its address, or take the binding and address directly.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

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
        ''' GetIp is the only operation that needs no session identifier.
        ''' </summary>
        Public Function GetIp() As String Implements Start.GetIp
            Return MyBase.Channel.GetIp()
        End Function

        Public Function GetIpAsync() As System.Threading.Tasks.Task(Of String) Implements Start.GetIpAsync
            Return MyBase.Channel.GetIpAsync()
        End Function

        ''' <summary>
        ''' GetPublicKey returns the key as System.Security.Cryptography.RSAParameters, while
        ''' GetPublicKeySL returns an XElement that the caller must parse.
        ''' </summary>
        Public Function GetPublicKey(ByVal SessionID As String) As System.Security.Cryptography.RSAParameters Implements Start.GetPublicKey
            Return MyBase.Channel.GetPublicKey(SessionID)
        End Function

        Public Function GetPublicKeyAsync(ByVal SessionID As String) As System.Threading.Tasks.Task(Of System.Security.Cryptography.RSAParameters) Implements Start.GetPublicKeyAsync
            Return MyBase.Channel.GetPublicKeyAsync(SessionID)
        End Function

        Public Function GetPublicKeySL(ByVal SessionID As String) As System.Xml.Linq.XElement Implements Start.GetPublicKeySL
            Return MyBase.Channel.GetPublicKeySL(SessionID)
        End Function

        Public Function GetPublicKeySLAsync(ByVal SessionID As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements Start.GetPublicKeySLAsync
            Return MyBase.Channel.GetPublicKeySLAsync(SessionID)
        End Function

        ''' <summary>
        ''' The key here is StartSvc.RSAParameters, a type separate from the
        ''' System.Security.Cryptography one that GetPublicKey returns. A key read from GetPublicKey
        ''' therefore cannot be passed here without conversion.
        ''' </summary>
        Public Function SetPublicKey(ByVal SessionID As String, ByVal key As StartSvc.RSAParameters, ByVal update As Boolean) As System.Xml.Linq.XElement Implements Start.SetPublicKey
            Return MyBase.Channel.SetPublicKey(SessionID, key, update)
        End Function

        Public Function SetPublicKeyAsync(ByVal SessionID As String, ByVal key As StartSvc.RSAParameters, ByVal update As Boolean) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements Start.SetPublicKeyAsync
            Return MyBase.Channel.SetPublicKeyAsync(SessionID, key, update)
        End Function

        ''' <summary>
        ''' Login takes the user name as a string and sessionId in third place. The WS variants take
        ''' the user name as bytes and sessionid first, so these calls are not interchangeable.
        ''' </summary>
        Public Function Login(ByVal Username As String, ByVal password() As Byte, ByVal sessionId As String, ByVal station As String) As System.Xml.Linq.XElement Implements Start.Login
            Return MyBase.Channel.Login(Username, password, sessionId, station)
        End Function

        Public Function LoginAsync(ByVal Username As String, ByVal password() As Byte, ByVal sessionId As String, ByVal station As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements Start.LoginAsync
            Return MyBase.Channel.LoginAsync(Username, password, sessionId, station)
        End Function

        ''' <summary>
        ''' WSLoginNoStation is the same exchange as WSLogin without the station argument.
        ''' </summary>
        Public Function WSLogin(ByVal sessionid As String, ByVal username() As Byte, ByVal password() As Byte, ByVal Station As String) As System.Xml.Linq.XElement Implements Start.WSLogin
            Return MyBase.Channel.WSLogin(sessionid, username, password, Station)
        End Function

        Public Function WSLoginAsync(ByVal sessionid As String, ByVal username() As Byte, ByVal password() As Byte, ByVal Station As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements Start.WSLoginAsync
            Return MyBase.Channel.WSLoginAsync(sessionid, username, password, Station)
        End Function

        Public Function WSLoginNoStation(ByVal sessionid As String, ByVal username() As Byte, ByVal password() As Byte) As System.Xml.Linq.XElement Implements Start.WSLoginNoStation
            Return MyBase.Channel.WSLoginNoStation(sessionid, username, password)
        End Function

        Public Function WSLoginNoStationAsync(ByVal sessionid As String, ByVal username() As Byte, ByVal password() As Byte) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements Start.WSLoginNoStationAsync
            Return MyBase.Channel.WSLoginNoStationAsync(sessionid, username, password)
        End Function

        ''' <summary>
        ''' updatepassword puts the password first and sessionid third, after id. Because id and
        ''' sessionid are both strings, swapping them compiles and sends the wrong values.
        ''' </summary>
        Public Function updatepassword(ByVal password() As Byte, ByVal id As String, ByVal sessionid As String, ByVal upd_lastaccess As Boolean) As System.Xml.Linq.XElement Implements Start.updatepassword
            Return MyBase.Channel.updatepassword(password, id, sessionid, upd_lastaccess)
        End Function

        Public Function updatepasswordAsync(ByVal password() As Byte, ByVal id As String, ByVal sessionid As String, ByVal upd_lastaccess As Boolean) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements Start.updatepasswordAsync
            Return MyBase.Channel.updatepasswordAsync(password, id, sessionid, upd_lastaccess)
        End Function

        ''' <summary>
        ''' News is requested by a category string within the session, and the XElement reply is
        ''' returned as it comes.
        ''' </summary>
        Public Function GetNews(ByVal sessionid As String, ByVal category As String) As System.Xml.Linq.XElement Implements Start.GetNews
            Return MyBase.Channel.GetNews(sessionid, category)
        End Function

        Public Function GetNewsAsync(ByVal sessionid As String, ByVal category As String) As System.Threading.Tasks.Task(Of System.Xml.Linq.XElement) Implements Start.GetNewsAsync
            Return MyBase.Channel.GetNewsAsync(sessionid, category)
        End Function

    End Class

End Namespace
