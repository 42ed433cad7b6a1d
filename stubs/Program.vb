' Stand-in for the outside servers that FatturInvia calls, so that it runs and is tested on this machine.
' It is not the real portal, licence service or update server: an HttpListener on http://localhost:PORT/ with
'   /portale/           the e-invoicing portal (login, invoice check, sending), for the one account given;
'   /attivazione        the licence activation service, which refuses every licence and demo request;
'   /aggiornamenti/NAME the update server, serving the file NAME of folder aggiornamenti/.
' Usage: mono Stubs.exe [PORT (8765)] [portal user] [portal password]
Module Program
    Private utente As String
    Private password As String
    Private ReadOnly tokens As New HashSet(Of String)

    Sub Main(args As String())
        Dim porta As String = If(args.Length > 0, args(0), "8765")
        If args.Length > 2 Then
            utente = args(1)
            password = args(2)
        End If
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://localhost:" & porta & "/")
        listener.Start()
        Console.WriteLine("In ascolto su http://localhost:" & porta & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim tipo As String = "application/json"
            Dim risposta As Byte() = Rispondi(ctx.Request, ctx.Response, tipo)
            ctx.Response.ContentType = tipo
            ctx.Response.ContentLength64 = risposta.Length
            ctx.Response.OutputStream.Write(risposta, 0, risposta.Length)
            ctx.Response.Close()
            Console.WriteLine("{0} {1} {2}", ctx.Request.HttpMethod, ctx.Request.Url.PathAndQuery, ctx.Response.StatusCode)
        Loop
    End Sub

    Private Function Rispondi(req As HttpListenerRequest, resp As HttpListenerResponse, ByRef tipo As String) As Byte()
        Dim percorso As String = req.Url.AbsolutePath
        If percorso = "/attivazione" Then
            tipo = "text/plain"
            If String.IsNullOrEmpty(req.QueryString("cliente")) OrElse String.IsNullOrEmpty(req.QueryString("email")) Then
                Return Encoding.UTF8.GetBytes("FAIL_ATTIVAZIONE")
            End If
            Return Encoding.UTF8.GetBytes("FAIL_CODICE_ERRATO")
        ElseIf percorso.StartsWith("/aggiornamenti/") Then
            Dim file As String = Path.Combine("aggiornamenti", Path.GetFileName(percorso))
            tipo = "application/octet-stream"
            If IO.File.Exists(file) Then Return IO.File.ReadAllBytes(file)
            resp.StatusCode = 404
            Return New Byte() {}
        ElseIf percorso = "/portale/" AndAlso req.HttpMethod = "GET" Then
            tipo = "text/html"
            Return Encoding.UTF8.GetBytes("<html><body><h1>Portale di fatturazione elettronica (sostituto locale)</h1></body></html>")
        ElseIf req.HttpMethod <> "POST" OrElse Not percorso.StartsWith("/portale/services/") Then
            resp.StatusCode = 404
            Return New Byte() {}
        End If

        Dim dati As JObject
        Using lettore As New StreamReader(req.InputStream)
            dati = JObject.Parse(lettore.ReadToEnd())
        End Using
        Dim risposta As New JObject()
        If percorso = "/portale/services/CredentialSession" Then
            If utente Is Nothing OrElse CStr(dati("UserName")) <> utente OrElse CStr(dati("Password")) <> password Then
                resp.StatusCode = 401
                Return New Byte() {}
            End If
            Dim token As String = Guid.NewGuid().ToString("N")
            tokens.Add(token)
            risposta("SessionToken") = token
        ElseIf Not tokens.Contains(req.Headers("auth-token")) Then
            resp.StatusCode = 401
            Return New Byte() {}
        Else
            Dim fattura As Byte() = Convert.FromBase64String(CStr(dati("FileBase64")))
            Dim errori As JArray = Controlla(fattura)
            If percorso.EndsWith("/CheckInvoiceForUpload") OrElse errori.Count > 0 Then
                risposta("Errors") = errori
            Else
                Dim id As String = Guid.NewGuid().ToString("N")
                Directory.CreateDirectory("inviate")
                IO.File.WriteAllBytes(Path.Combine("inviate", id & ".xml"), fattura)
                risposta("IdObjectFatturaInviata") = id
            End If
        End If
        Return Encoding.UTF8.GetBytes(risposta.ToString())
    End Function

    ''' <summary>
    ''' One error for each fault of the e-invoice: not well-formed, wrong root, no header or no body.
    ''' </summary>
    Private Function Controlla(fattura As Byte()) As JArray
        Dim errori As New JArray()
        Dim doc As New XmlDocument()
        Try
            doc.Load(New MemoryStream(fattura))
        Catch ex As XmlException
            errori.Add(New JObject(New JProperty("Description", "XML non ben formato: " & ex.Message)))
            Return errori
        End Try
        If doc.DocumentElement.LocalName <> "FatturaElettronica" Then
            errori.Add(New JObject(New JProperty("Description", "L'elemento radice non è FatturaElettronica")))
        End If
        For Each parte As String In {"FatturaElettronicaHeader", "FatturaElettronicaBody"}
            If doc.GetElementsByTagName(parte).Count = 0 Then
                errori.Add(New JObject(New JProperty("Description", "Manca " & parte)))
            End If
        Next
        Return errori
    End Function
End Module
