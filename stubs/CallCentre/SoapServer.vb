' Stand-in (stubs/CallCentre): the HTTP endpoint of the web services StartSvc and BarSvc on 127.0.0.1:8781, SOAP 1.1
' as the desktop's WCF clients (BasicHttpBinding) send it. Mono's own WCF host loses a request now and then when
' several come at once, so the messages are read and written here with the DataContractSerializer, as WCF does.
Imports System.Net
Imports System.Runtime.Serialization
Imports System.Xml

''' <summary>
''' Answers each request with the Services method named by the request body's element: its parameters are that
''' element's children, its result goes back as the operation's Response/Result elements; a failure as a SOAP fault.
''' </summary>
Friend Class SoapServer
    Private Const Soap As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly listener As New HttpListener
    Private ReadOnly services As New Services

    Sub New()
        listener.Prefixes.Add("http://127.0.0.1:8781/")
        listener.Start()
        Dim t As New Threading.Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub AcceptLoop()
        Do
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception
                Exit Sub ' closed
            End Try
            Threading.ThreadPool.QueueUserWorkItem(Sub() Answer(ctx))
        Loop
    End Sub

    Private Sub Answer(ctx As HttpListenerContext)
        Dim reply As XElement
        Try
            Dim request = XElement.Load(ctx.Request.InputStream).Element(XName.Get("Body", Soap)).Elements.First
            Dim op = request.Name.LocalName
            Dim method = GetType(Services).GetMethod(op)
            Dim args = method.GetParameters.Select(Function(p) Read(request.Element(p.Name), p.ParameterType)).ToArray
            Dim result = method.Invoke(services, args)
            reply = New XElement(op & "Response", Write(result, method.ReturnType, op & "Result"))
        Catch ex As Exception
            ctx.Response.StatusCode = 500
            reply = New XElement(XName.Get("Fault", Soap), New XElement("faultcode", "s:Server"), New XElement("faultstring", If(ex.InnerException, ex).Message))
        End Try
        Try
            Dim body = Text.Encoding.UTF8.GetBytes(New XElement(XName.Get("Envelope", Soap), New XAttribute(XNamespace.Xmlns + "s", Soap),
                                                                New XElement(XName.Get("Body", Soap), reply)).ToString(SaveOptions.DisableFormatting))
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.KeepAlive = False
            ctx.Response.ContentLength64 = body.Length
            ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function Read(x As XElement, type As Type) As Object
        If x Is Nothing Then Return Nothing
        Using r = x.CreateReader()
            Return New DataContractSerializer(type, x.Name.LocalName, "").ReadObject(r)
        End Using
    End Function

    Private Shared Function Write(value As Object, type As Type, name As String) As XElement
        Dim text As New Text.StringBuilder
        Using w = XmlWriter.Create(text)
            Call New DataContractSerializer(type, name, "").WriteObject(w, value)
        End Using
        Return XElement.Parse(text.ToString)
    End Function

    Sub Close()
        Try
            listener.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
