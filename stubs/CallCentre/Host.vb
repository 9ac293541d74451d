' Stand-in (stubs/CallCentre) for the call-centre servers the agent desktop 007_Velrirex talks to, which cannot be
' had here: the configuration web server (HTTP 8780), the StartSvc and BarSvc web services (WCF 8781) and the ACD
' socket server (TCP 8782), all on 127.0.0.1. It works on the data file callcentre.xml, loaded into memory.
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography

''' <summary>
''' Starts and stops the stand-in's servers and holds what they share: the data file in memory and the sign-in
''' sessions. Main starts them and reads console commands; tests call Start, Command and StopAll in-process.
''' </summary>
Public Module Host

    ''' <summary>
    ''' The data file as loaded by Start, with every change the servers made since (never written back).
    ''' </summary>
    Public ReadOnly Property Data As XDocument
        Get
            Return _data
        End Get
    End Property
    Private _data As XDocument

    ''' <summary>
    ''' Everything the servers touch is guarded by this one lock; hold it to read Data while they run.
    ''' </summary>
    Public ReadOnly Lock As New Object
    Friend ReadOnly Sessions As New Dictionary(Of String, Session)
    Private config As ConfigurationServer
    Private soap As SoapServer
    Private acd As AcdServer

    Sub Main(args As String())
        Start(If(args.Length > 0, args(0), Nothing))
        Console.WriteLine("CallCentre stand-in: configuration http://127.0.0.1:8780/configuration, StartSvc and BarSvc http://127.0.0.1:8781, ACD 127.0.0.1:8782")
        Console.WriteLine(Command("help"))
        Do
            Dim line As String = Console.ReadLine()
            ' With no console (started in the background) the servers simply go on.
            If line Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
            If line.Trim = "quit" Then Exit Do
            If line.Trim <> "" Then Console.WriteLine(Command(line))
        Loop
        StopAll()
    End Sub

    ''' <summary>
    ''' Loads the data file (by default callcentre.xml beside this program) and starts the three servers; returns
    ''' when they listen. A running stand-in is stopped first, so every Start begins from the file.
    ''' </summary>
    Public Sub Start(Optional dataFile As String = Nothing)
        StopAll()
        If dataFile Is Nothing Then dataFile = Path.Combine(Path.GetDirectoryName(GetType(Host).Assembly.Location), "callcentre.xml")
        SyncLock Lock
            _data = XDocument.Load(dataFile)
            Sessions.Clear()
        End SyncLock
        config = New ConfigurationServer(Data.Root.Element("configserver"))
        soap = New SoapServer
        acd = New AcdServer(CInt(Data.Root.Element("acd").@check))
    End Sub

    ''' <summary>
    ''' Stops the servers and closes every connection; safe to call when nothing runs.
    ''' </summary>
    Public Sub StopAll()
        If acd IsNot Nothing Then acd.Close()
        acd = Nothing
        If config IsNot Nothing Then config.Close()
        config = Nothing
        If soap IsNot Nothing Then soap.Close()
        soap = Nothing
    End Sub

    ''' <summary>
    ''' Runs one console command (the same as typed on the console) and returns what it did.
    ''' </summary>
    Public Function Command(line As String) As String
        If acd Is Nothing Then Return "not started"
        Return acd.Command(line)
    End Function

    ''' <summary>
    ''' The frames the ACD server received on a station's channel ("/chat/station"), oldest first.
    ''' </summary>
    Public Function Frames(station As String) As List(Of DrariRen.Comet.Message)
        SyncLock Lock
            If acd Is Nothing OrElse Not acd.Received.ContainsKey(station) Then Return New List(Of DrariRen.Comet.Message)
            Return New List(Of DrariRen.Comet.Message)(acd.Received(station))
        End SyncLock
    End Function

    ''' <summary>
    ''' The agent a sign-in session belongs to, or Nothing.
    ''' </summary>
    Friend Function AgentOf(sessionid As String) As XElement
        Dim s As Session = Nothing
        If sessionid IsNot Nothing AndAlso Sessions.TryGetValue(sessionid, s) Then Return s.Agent
        Return Nothing
    End Function

    Friend Function Campaign(id As String) As XElement
        Return Data.Root.Element("campaigns").Elements("campaign").FirstOrDefault(Function(c) c.@id = id)
    End Function

    Friend Function Contacts() As IEnumerable(Of XElement)
        Return Data.Root.Element("contacts").Elements("contact")
    End Function

    Friend Function FindContact(contactid As String) As XElement
        Return Contacts.FirstOrDefault(Function(c) c.<contact_id>.Value = contactid)
    End Function

    ''' <summary>
    ''' The registry template of a contact: the one of its list.
    ''' </summary>
    Friend Function TemplateOf(contact As XElement) As String
        Dim l = Data.Root.Element("campaigns").Descendants("list").FirstOrDefault(Function(x) x.@id = contact.<id_list>.Value)
        Return If(l Is Nothing, "0", l.@template)
    End Function

    ''' <summary>
    ''' Dates in the data are "yyyy-MM-dd HH:mm:ss"; an empty one is Date.MinValue.
    ''' </summary>
    Friend Const Stamp As String = "yyyy-MM-dd HH:mm:ss"
    Friend Function ParseStamp(text As String) As Date
        If String.IsNullOrEmpty(text) Then Return Date.MinValue
        Return Date.ParseExact(text, Stamp, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' A new object whose properties take the values of the element's attributes of the same name.
    ''' </summary>
    Friend Function FromAttributes(Of T As New)(x As XElement) As T
        Dim o As New T
        For Each a In x.Attributes
            Dim p As PropertyInfo = GetType(T).GetProperty(a.Name.LocalName)
            If p Is Nothing Then Continue For
            If p.PropertyType.IsEnum Then
                p.SetValue(o, [Enum].Parse(p.PropertyType, a.Value))
            Else
                p.SetValue(o, Convert.ChangeType(a.Value, p.PropertyType, Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return o
    End Function
End Module

''' <summary>
''' One sign-in session: the RSA key GetPublicKey made for it and, once WSLogin accepted it, the agent and station.
''' </summary>
Friend Class Session
    Public Rsa As New RSACryptoServiceProvider
    Public Agent As XElement
    Public Station As String
End Class
