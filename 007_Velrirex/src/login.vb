' Signs an agent in through the StartSvc service. On OK it fetches the server's RSA public key for
' the session, encrypts the username and password with it, and sends them with the station name.
' The reply's Code element chooses the outcome. On success, or when the agent is already logged
' in, the handler copies the proxy, external address, user and campaign data out of the reply,
' titles the main form and closes the dialog with OK. The last user and station are saved before
' the call and restored on load, and OK is enabled only while all three fields are filled.
Imports System.Xml.XPath
Imports System.Text
Imports System.Reflection
Imports DrariRen.mix

Public Class Login
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click

        Using client As New StartSvc.StartClient
            ' An empty namespace makes every XName below match unqualified element names in the
            ' reply.
            Dim ns As XNamespace = ""
            Dim res As XElement
            Dim xErr As XName = ns.GetName("Code")
            Me.Cursor = Cursors.WaitCursor
            client.Open()
            ' The key is requested for this session id and must be imported before the encryption
            ' below uses it.
            RSAParameters = client.GetPublicKey(sessionid)
            RSAProvider.ImportParameters(RSAParameters)

            ' These are saved before the login call, so they are kept even when the credentials
            ' are rejected.
            My.Settings.laststation = txPostazione.Text
            My.Settings.lastuser = UsernameTextBox.Text
            My.Settings.Save()
            ' The False argument selects PKCS#1 v1.5 padding rather than OAEP.
            res = client.WSLogin(sessionid, RSAProvider.Encrypt(System.Text.Encoding.UTF8.GetBytes(UsernameTextBox.Text), False),
                                 RSAProvider.Encrypt(System.Text.Encoding.UTF8.GetBytes(PasswordTextBox.Text), False),
                                 txPostazione.Text)
            Me.Cursor = Cursors.Default
            ' Value takes the text of the first matching element. A code other than the cases
            ' listed leaves the form open with no message.
            Select Case CType(res.Descendants(xErr).Value, Int32)
                Case constants.Errors.noError, constants.Errors.AlreadyLoggedIn
                    Dim xProxy As XName = ns.GetName("proxyip")
                    Dim xProxyP As XName = ns.GetName("proxyport")
                    Dim Xext_ip As XName = ns.GetName("ext_ip")
                    Dim Xext_port As XName = ns.GetName("ext_port")
                    Dim xLogLevel As XName = ns.GetName("loglevel")
                    Dim xUid As XName = ns.GetName("uid")
                    Dim xName As XName = ns.GetName("name")
                    Dim xSurname As XName = ns.GetName("surname")
                    Dim xCuid As XName = ns.GetName("Cuid")
                    Dim xCampaigns As XName = ns.GetName("campaigns")
                    Dim xCampaigname As XName = ns.GetName("campaign_name")
                    Dim xAvailableCampaigs As XName = ns.GetName("availablecampaigns")
                    Dim xCampaign_id As XName = ns.GetName("campaign_id")

                    ' Each of these reads the first element with that name anywhere in the reply,
                    ' not only direct children.
                    proxyip = res.Descendants(xProxy).Value
                    proxyport = res.Descendants(xProxyP).Value
                    ext_ip = res.Descendants(Xext_ip).Value
                    ext_port = res.Descendants(Xext_port).Value

                    loglevel = CType(res.Descendants(xLogLevel).Value, Int32)
                    userid = res.Descendants(xUid).Value
                    nome = res.Descendants(xName).Value
                    cognome = res.Descendants(xSurname).Value
                    loglevel = DrariRen.logs.Level.Notice
                    Cuid = res.Descendants(xCuid).Value
                    ' For example, a Cuid of 7 and the user op1 give the username 7_op1.
                    username = Cuid & "_" & UsernameTextBox.Text
                    station = txPostazione.Text
                    campaign_id = res.Descendants(xCampaigns).Value
                    campaign_name = res.Descendants(xCampaigname).Value
                    ' Each availablecampaigns element adds one id and name pair. The entry whose
                    ' id matches campaign_id replaces the campaign name read just above.
                    For Each x In res.Descendants(xAvailableCampaigs)
                        availablecampaigns.Add(CInt(x.Elements(xCampaign_id).Value), x.Elements(xName).Value)
                        If campaign_id = (x.Elements(xCampaign_id).Value) Then
                            campaign_name = x.Elements(xName).Value
                        End If
                    Next
                    mainform.Text = "Velrirex Agent Desktop "
                    mainform.Text &= "Version " & Assembly.GetExecutingAssembly().GetName().Version.ToString()
                    mainform.Text = mainform.Text & "                                            Operatore: " & nome & " " & cognome & " (" & userid & ") campagna:" & campaign_name

                    ' Setting DialogResult lets the caller that showed this dialog see that login
                    ' succeeded.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                Case constants.Errors.WrongUidPwd
                    ' Retry leaves this window open, so the agent signs in again in it.
                    If MsgBox("Credenziali Errate", MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo, "Errore") = MsgBoxResult.Cancel Then
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Me.Close()
                    End If
            End Select
            res = Nothing
            client.Close()
        End Using
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub txtTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsernameTextBox.TextChanged, PasswordTextBox.TextChanged, txPostazione.TextChanged
        ' The If yields 0 when any field is empty, and CBool turns 0 into False, which disables
        ' OK.
        OK.Enabled = CBool(If(UsernameTextBox.Text = "" OrElse PasswordTextBox.Text = "" OrElse txPostazione.Text = "", 0, 1))

    End Sub

    Private Sub enableok()

    End Sub

    Private Sub Login_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' When a restored value changes the text, txtTextChanged runs and keeps OK disabled,
        ' because the password is still empty.
        UsernameTextBox.Text = My.Settings.lastuser
        txPostazione.Text = My.Settings.laststation
    End Sub
End Class
