' Stand-in (stubs/CallCentre) for the configuration web server the agent desktop downloads its settings from at
' start (main_Load): GET http://127.0.0.1:8780/configuration answers the data file's configuration XML, encrypted.
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Serves the configuration XML as text: base64 of its UTF-8 bytes encrypted with Rijndael CBC (PKCS7), with the
''' key and IV of the data file's configserver element (ASCII).
''' </summary>
Friend Class ConfigurationServer
    Private ReadOnly listener As New HttpListener
    Private ReadOnly body As Byte()

    Sub New(configserver As XElement)
        Dim rm As New RijndaelManaged With {.Mode = CipherMode.CBC, .Padding = PaddingMode.PKCS7}
        Dim plain = Encoding.UTF8.GetBytes(configserver.Element("configuration").ToString(SaveOptions.DisableFormatting))
        Dim encrypted = rm.CreateEncryptor(Encoding.ASCII.GetBytes(configserver.@key), Encoding.ASCII.GetBytes(configserver.@iv)).TransformFinalBlock(plain, 0, plain.Length)
        body = Encoding.ASCII.GetBytes(Convert.ToBase64String(encrypted))
        listener.Prefixes.Add("http://127.0.0.1:8780/")
        listener.Start()
        listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Private Sub Answer(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = listener.EndGetContext(ar)
            listener.BeginGetContext(AddressOf Answer, Nothing)
        Catch ex As Exception
            Exit Sub ' closed
        End Try
        Try
            If ctx.Request.HttpMethod = "GET" AndAlso ctx.Request.Url.AbsolutePath = "/configuration" Then
                ctx.Response.ContentType = "text/plain"
                ctx.Response.ContentLength64 = body.Length
                ctx.Response.OutputStream.Write(body, 0, body.Length)
            Else
                ctx.Response.StatusCode = 404
            End If
            ctx.Response.Close()
        Catch ex As Exception
        End Try
    End Sub

    Sub Close()
        Try
            listener.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
