Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports DrariRen
Imports DrariRen.objects

''' <summary>
''' The agent desktop's globals. The files read them both bare and as Vars.x or Velrirex.x.
''' </summary>
Friend Module Vars
    ''' <summary>
    ''' Key and IV of the Rijndael-CBC encryption of the configuration that main_Load downloads.
    ''' </summary>
    Friend ReadOnly KEY_256 As Byte() = System.Text.Encoding.ASCII.GetBytes("CallCentreConfigurationKey256bit")
    Friend ReadOnly IV_256 As Byte() = System.Text.Encoding.ASCII.GetBytes("ConfigurationIV1")
    Friend configurationserver0 As String = My.Settings.configurationserver0
    Friend configXmL As XElement

    Friend mainform As main
    Friend flog As New frmLog
    Friend fsetup As New frmsetup
    Friend frmContact As contact
    Friend pht As PhoneTool
    Friend Phone As thephone
    Friend msearch As Search
    Friend usettings As usersettings
    Friend finfo As info
    Friend Frecalls As frmRecalls
    Friend Flastcalls As frmLastCalls
    Friend messageStatusreserved As message

    Friend Vax As New VaxVoipDll.Main
    Friend conce As New once
    Friend Socket As AsyncSockets.AsyncClient
    Friend ping As New Ping
    Friend options As New PingOptions
    Friend RSAProvider As New RSACryptoServiceProvider
    Friend RSAParameters As System.Security.Cryptography.RSAParameters

    ' Session and agent, filled by the login.
    Friend sessionid As String
    Friend Autenticated As Boolean
    Friend starting As Boolean = True
    Friend isclosing As Boolean
    Friend username As String
    Friend userid As String
    Friend nome As String
    Friend cognome As String
    Friend Cuid As String
    Friend station As String
    Friend proxyip As String
    Friend proxyport As String
    Friend ext_ip As String
    Friend ext_port As String
    Friend loglevel As logs.Level = logs.Level.Info
    Friend campaign_id As Integer
    Friend campaign_name As String
    Friend availablecampaigns As New Dictionary(Of Integer, String)

    ' Campaign data from the CRM service (once).
    Friend templates As New Dictionary(Of String, datatemplates.List)
    Friend campaignDS As datatemplates.List
    Friend objections As Dictionary(Of String, ko_obiezione)
    Friend calltreatment As Dictionary(Of line.CallResults, campaign.Calls_Treatments)
    Friend TemplateGot As Boolean

    ' Agent status and the call in progress.
    Friend Status As UserBase.Status = UserBase.Status.NONE
    Friend reservedStatus As UserBase.Status = UserBase.Status.NONE
    Friend reserved As Boolean
    Friend oldStatusIsAuto As Boolean
    Friend ready_manual_requested As Boolean
    Friend timersec As Integer
    Friend current_call As New [call]
    Friend currentcallid As String
    Friend lastcallid As String
    Friend Last_call_result As line.CallResults
    Friend hangrequest As Boolean
    Friend callparked As Boolean
    Friend callrecorded As Boolean
    Friend callrecording As Boolean
    Friend callrecordrequested As Boolean
    Friend recallist As New List(Of recall)
    Friend lastcalls As List(Of [call])

    ' Phone and audio.
    Friend PhoneConnected As Boolean
    Friend ActiveInputDevice As String
    Friend ActiveOutputDevice As String
    Friend IsMicMuted As Boolean
    Friend IsSpkMuted As Boolean

    ''' <summary>
    ''' Applies the program's settings: the log level of every source is the one the login gives.
    ''' </summary>
    Friend Sub applysettings()
        log_thread.GetLogLevel = AddressOf GetLogLevel
    End Sub
End Module
