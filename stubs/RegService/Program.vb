' Stands in for the licence/registration web service RegService1 (SOAP 1.1, namespace "RegService1").
' It always refuses: no key is ever issued. Usage: RegService.exe [port]   (default 8731)

Module Program

    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const ServiceNs As String = "RegService1"

    Sub Main(args As String())
        Dim port As Integer = 8731
        If args.Length > 0 Then port = Integer.Parse(args(0))
        Dim prefix As String = "http://localhost:" & port & "/"
        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Console.WriteLine("RegService stand-in listening on " & prefix & " (refuses every request)")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                Handle(ctx)
            Catch ex As Exception
                Console.WriteLine("error: " & ex.Message)
                Try
                    ctx.Response.Abort()
                Catch
                End Try
            End Try
        Loop
    End Sub

    Private Sub Handle(ctx As HttpListenerContext)
        If ctx.Request.HttpMethod <> "POST" Then
            Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.Url.AbsolutePath & " -> description")
            Send(ctx, 200, "text/plain; charset=utf-8", "RegService1 stand-in: SOAP 1.1 at any path; refuses every request." & vbLf)
            Return
        End If

        Dim body As String
        Using reader As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
            body = reader.ReadToEnd()
        End Using
        Dim doc As New XmlDocument()
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("soap", SoapNs)
        ns.AddNamespace("r", ServiceNs)
        Dim call_ As XmlElement = Nothing
        Try
            doc.LoadXml(body)
            call_ = TryCast(doc.SelectSingleNode("/soap:Envelope/soap:Body/*[1]", ns), XmlElement)
        Catch ex As XmlException
            Console.WriteLine("bad XML -> fault")
            Send(ctx, 500, "text/xml; charset=utf-8", Fault("soap:Client", "Request is not valid XML: " & ex.Message))
            Return
        End Try

        ' The operation comes from SOAPAction ("RegService1/SetCSM"), else from the body element.
        Dim op As String = ""
        Dim action As String = ctx.Request.Headers("SOAPAction")
        If Not String.IsNullOrEmpty(action) Then
            action = action.Trim().Trim(""""c)
            op = action.Substring(action.LastIndexOf("/"c) + 1)
        End If
        If op = "" AndAlso call_ IsNot Nothing Then op = call_.LocalName

        Dim result As String
        Dim answer As String
        Select Case op
            Case "GetNewRC"
                result = "<GetNewRCResult />"
                answer = "empty key"
            Case "SetCSM"
                result = "<SetCSMResult>-1</SetCSMResult><sOut />"
                answer = "-1, empty sOut"
            Case "Feedback"
                result = ""
                answer = "empty response"
            Case "SendRCsToEmail"
                result = "<SendRCsToEmailResult>-1</SendRCsToEmailResult>"
                answer = "-1"
            Case "LizenceListComplete"
                Dim sList As String = Param(call_, ns, "sList")
                result = "<LizenceListCompleteResult>-1</LizenceListCompleteResult>" &
                    If(sList Is Nothing, "", "<sList>" & SecurityElement.Escape(sList) & "</sList>")
                answer = "-1, sList unchanged"
            Case Else
                Console.WriteLine("unknown operation '" & op & "' -> fault")
                Send(ctx, 500, "text/xml; charset=utf-8", Fault("soap:Client", "Unknown operation: " & op))
                Return
        End Select

        Console.WriteLine(op & " -> " & answer)
        Send(ctx, 200, "text/xml; charset=utf-8",
             Envelope("<" & op & "Response xmlns=""" & ServiceNs & """>" & result & "</" & op & "Response>"))
    End Sub

    ' Text of a parameter element of the call, Nothing when it is absent.
    Private Function Param(call_ As XmlElement, ns As XmlNamespaceManager, name As String) As String
        If call_ Is Nothing Then Return Nothing
        Dim node As XmlNode = call_.SelectSingleNode("r:" & name, ns)
        If node Is Nothing Then Return Nothing
        Return node.InnerText
    End Function

    Private Function Envelope(inner As String) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<soap:Envelope xmlns:soap=""" & SoapNs & """ xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" &
            "<soap:Body>" & inner & "</soap:Body></soap:Envelope>"
    End Function

    Private Function Fault(code As String, text As String) As String
        Return Envelope("<soap:Fault><faultcode>" & code & "</faultcode><faultstring>" &
                        SecurityElement.Escape(text) & "</faultstring></soap:Fault>")
    End Function

    Private Sub Send(ctx As HttpListenerContext, status As Integer, contentType As String, text As String)
        Dim bytes As Byte() = New UTF8Encoding(False).GetBytes(text)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = contentType
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.OutputStream.Close()
    End Sub

End Module
