' Stand-in (stubs/CallCentre) for the sign-in web service StartSvc the agent desktop's login window calls
' (GetPublicKey, WSLogin); SoapServer serves it and BarSvc on 127.0.0.1:8781.
Imports System.Security.Cryptography
Imports System.Text
Imports DrariRen.mix

''' <summary>
''' The web services StartSvc and BarSvc (one instance answers every request; see SoapServer).
''' </summary>
Partial Friend Class Services

    ''' <summary>
    ''' Starts a session: a new RSA key for it, whose public part the client encrypts the credentials with.
    ''' </summary>
    Public Function GetPublicKey(SessionID As String) As RSAParameters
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
    Public Function WSLogin(sessionid As String, username() As Byte, password() As Byte, Station As String) As XElement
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
