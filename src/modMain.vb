Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Module-level state shared by the licensing, update, logging and invoice-sending routines; fields
''' set by one method are read by others later in the same run.
''' </summary>
Module modMain
    Public URLBase As String = "https://www.invoiceportal.example/"
    ''' <summary>
    ''' Update manifest fetched by checkForUpdates; the reply must be exactly five lines, the first
    ''' four being the version parts.
    ''' </summary>
    Public APP_UPDATE_MANIFEST As String = "https://www.softwarehouse.example/software_updates/fatturinvia/update.ver"
    ''' <summary>
    ''' Machine fingerprint built by checkLicense and startDemo right before each activation
    ''' request, as MAC|machine name|user name.
    ''' </summary>
    Dim machineID As String
    ''' <summary>
    ''' Readable licence status text, set only when an activation or demo request succeeds.
    ''' </summary>
    Public statoLicenza As String
    ''' <summary>
    ''' Base address of the help pages; openGuida adds a "#" and the section name to it.
    ''' </summary>
    Private basePathGuida As String = "https://invoiceportal.example/guida/#"
    ''' <summary>
    ''' Set to 0 at the start of each portal login.
    ''' </summary>
    Dim stato As Integer

    ''' <summary>
    ''' Returns the MAC of whichever interface the OS lists first, with no filtering by interface
    ''' type or state, so the fingerprint can change if the interface order changes.
    ''' </summary>
    Private Function getMacAddress() As String

        Dim nics() As System.Net.NetworkInformation.NetworkInterface = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

        If nics.Length > 0 Then
            Return nics(0).GetPhysicalAddress.ToString
        Else
            ' With no network interfaces the fingerprint still gets a fixed placeholder in its
            ' first field instead of failing.
            Return "n/a"
        End If
    End Function
    ''' <summary>
    ''' Folder checked for the manual_updates.dat flag file.
    ''' </summary>
    Public applicationPath As String
    ''' <summary>
    ''' Passed to Environment.GetFolderPath by writeToLog to find the log root.
    ''' </summary>
    Public documentsFolder As String
    ''' <summary>
    ''' Compares the manifest version with Application.ProductVersion and, if the manifest is newer,
    ''' runs the updater form and then ends the process. The flag file manual_updates.dat in
    ''' applicationPath skips the whole check, and every error is only logged, so startup goes on
    ''' without an update.
    ''' </summary>
    Public Sub checkForUpdates()
        Try
            If File.Exists(applicationPath & "\manual_updates.dat") = False Then

                '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                ' Web service di aggiornamento
                '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                Dim url As String = APP_UPDATE_MANIFEST

                Dim request As HttpWebRequest = HttpWebRequest.Create(url)

                ' Get the response.
                Dim response As HttpWebResponse = request.GetResponse()
                ' Get the stream containing content returned by the server.
                Dim dataStream As Stream = response.GetResponseStream()
                ' Open the stream using a StreamReader for easy access.
                Dim reader As StreamReader = New StreamReader(dataStream)
                ' Read the content.
                Dim responseFromServer As String = reader.ReadToEnd()

                reader.Close()
                response.Close()
                Dim tot As String
                ' Makes every line ending CRLF so that splitting on CR alone works; the pieces
                ' after the first keep a leading LF, which Integer.Parse takes as whitespace and
                ' which Trim removes when the version string is built.
                tot = responseFromServer.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, vbCrLf)

                Dim riga() As String = tot.Split(vbCr)
                Dim curr() As String = Application.ProductVersion.Split(".")

                ' Any other line count, for example a manifest ending in a trailing newline, which
                ' gives six pieces, is silently treated as "no update".
                If riga.Length = 5 Then
                    Dim ris As Boolean = False
                    If Integer.Parse(riga(0)) > Integer.Parse(curr(0)) Then ris = True
                    If Integer.Parse(riga(0)) = Integer.Parse(curr(0)) Then
                        If Integer.Parse(riga(1)) > Integer.Parse(curr(1)) Then ris = True
                        If Integer.Parse(riga(1)) = Integer.Parse(curr(1)) Then
                            If Integer.Parse(riga(2)) > Integer.Parse(curr(2)) Then ris = True
                            If Integer.Parse(riga(2)) = Integer.Parse(curr(2)) Then
                                If Integer.Parse(riga(3)) > Integer.Parse(curr(3)) Then ris = True
                            End If
                        End If
                    End If
                    If ris = True Then

                        ' The fifth manifest line and the two version strings go to the updater
                        ' form; the End that follows stops the application once that form closes,
                        ' so the old version does not go on running.
                        Application.Run(New FatturInvia.frmUpdater(riga(4), riga(0).Trim & "." & riga(1).Trim & "." & riga(2).Trim & "." & riga(3).Trim, Application.ProductVersion))
                        End
                    End If
                End If

            End If

        Catch ex As Exception
            writeToLog(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Handlers for unhandled and thread exceptions; both only write to the log and do not stop the
    ''' application.
    ''' </summary>
    Public Sub MyUnhandledExceptionHandler(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        writeToLog("Errore UnhandledException:" & e.ToString())
    End Sub
    Public Sub MyThreadExceptionHandler(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        writeToLog("Errore ThreadException:" & e.ToString())
    End Sub
    ''' <summary>
    ''' Entry point that runs frmLicenza2 as the main form; licence and update checks happen from
    ''' there.
    ''' </summary>
    Public Sub main()

        Application.Run(frmLicenza2)

    End Sub

    ''' <summary>
    ''' Sends the licence code, company name and email with the machine fingerprint to the
    ''' activation service and reads one plain-text reply. It returns True only for "OK" or a
    ''' 10-character reply; each known FAIL_ or expiry code shows its own message, and any other
    ''' text is shown as it is. Network errors are logged and give False.
    ''' </summary>
    Public Function checkLicense(ByVal codice As String, ByVal ragione_sociale As String, ByVal email As String) As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' Web service di attivazione
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        Dim client As New System.Net.WebClient

        ' A failure in building the fingerprint is logged, and the request is still sent with the
        ' previous machineID value.
        Try
            machineID = getMacAddress() & "|" & Environment.MachineName & "|" & Environment.UserName
        Catch ex As Exception
            writeToLog(ex.ToString)
        End Try
        Try
            ' Parameters are joined into the query string as they are, so the service receives
            ' exactly the text typed by the user.
            Dim dataReceived As String = client.DownloadString(My.Settings.url_web_service_activation & "?prodotto=" & Application.ProductName & "&machineID=" & machineID & "&codice=" & codice & "&cliente=" & ragione_sociale & "&email=" & email)

            If dataReceived = "OK" OrElse dataReceived.Length = 10 Then
                If dataReceived.Length = 10 Then
                    ' A 10-character reply is read as a dash-separated year-month-day expiry and
                    ' shown day/month/year, e.g. "YYYY-MM-DD" becomes "DD/MM/YYYY".
                    Dim spd As String() = dataReceived.Split("-")
                    statoLicenza = "Licenza attiva sino al " & spd(2) & "/" & spd(1) & "/" & spd(0)
                Else
                    If dataReceived.Length > 10 Then
                        statoLicenza = "Licenza attivata con successo"
                        My.Settings.codice_licenza_demo = dataReceived

                    Else
                        statoLicenza = "Licenza Attiva"

                    End If

                End If

                Return True
            ElseIf dataReceived = "FAIL_ATTIVAZIONE" Then
                MessageBox.Show("Indicare ragione sociale ed e-mail per attivare il codice", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf dataReceived = "LICENZA_SCADUTA" Then
                MessageBox.Show("Licenza scaduta", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' An expired licence clears the stored licence code and saves settings, so the
                ' next start no longer has a code to check.
                My.Settings.codice_licenza = ""
                My.Settings.Save()

            ElseIf dataReceived = "FAIL_ATTIVAZIONI_ESAURITE" Then
                MessageBox.Show("Il numero di attivazioni disponibili è esaurito", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf dataReceived = "FAIL_CODICE_ERRATO" Then
                MessageBox.Show("Il codice di licenza è errato", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show(dataReceived, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            writeToLog(ex.ToString)
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Demo activation, the same as checkLicense but with the prodottoDemo parameter and looser
    ''' acceptance: "OK", or any reply of 10 or more characters that does not start with "FAIL_",
    ''' counts as success.
    ''' </summary>
    Public Function startDemo(ByVal ragione_sociale As String, ByVal email As String, ByVal codice_Demo As String) As Boolean
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' Web service di attivazione
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        Dim client As New System.Net.WebClient

        Try
            machineID = getMacAddress() & "|" & Environment.MachineName & "|" & Environment.UserName

        Catch ex As Exception
            writeToLog(ex.ToString)
        End Try
        Try
            Dim dataReceived As String = client.DownloadString(My.Settings.url_web_service_activation & "?prodottoDemo=" & Application.ProductName & "&codice=" & codice_Demo & "&machineID=" & machineID & "&cliente=" & ragione_sociale & "&email=" & email)
            If dataReceived = "OK" OrElse (dataReceived.Length >= 10 AndAlso Not dataReceived.StartsWith("FAIL_")) Then
                ' Exactly 10 characters is an expiry date as in checkLicense; longer replies are
                ' kept as the demo licence code and saved right away; "OK" only sets a generic
                ' demo status.
                If dataReceived.Length = 10 Then
                    Dim spd As String() = dataReceived.Split("-")
                    statoLicenza = "Licenza DEMO attiva sino al " & spd(2) & "/" & spd(1) & "/" & spd(0)
                Else
                    If dataReceived.Length > 10 Then
                        statoLicenza = "Licenza DEMO"
                        My.Settings.codice_licenza_demo = dataReceived
                        My.Settings.Save()

                    Else
                        statoLicenza = "Licenza DEMO"

                    End If

                End If

                Return True
            ElseIf dataReceived = "FAIL_ATTIVAZIONE" Then
                MessageBox.Show("Indicare ragione sociale ed e-mail per attivare il codice", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf dataReceived = "FAIL_ATTIVAZIONI_ESAURITE" Then
                MessageBox.Show("Il numero di attivazioni disponibili è esaurito", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf dataReceived = "FAIL_CODICE_ERRATO" Then
                MessageBox.Show("Il codice di licenza è errato", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show(dataReceived, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            writeToLog(ex.ToString)
        End Try
        Return False

    End Function
    ''' <summary>
    ''' Opens the file in create mode and closes it at once, which leaves an empty file at that
    ''' path, overwriting any existing content.
    ''' </summary>
    Public Sub saveData(ByVal fileName As String)
        Dim aFile As New FileStream(fileName, FileMode.Create, FileAccess.Write, FileShare.None)
        aFile.Close()

    End Sub
    ''' <summary>
    ''' Opens the help form on the help page section given by sezione.
    ''' </summary>
    Public Sub openGuida(ByVal sezione As String)
        Dim frm As New frmGuida(basePathGuida & "#" & sezione)
        frm.Show()
    End Sub
    ''' <summary>
    ''' Opens and closes the file at once without reading it; if it cannot be opened the original
    ''' exception is not logged.
    ''' </summary>
    Public Sub loadData(ByVal fileName As String)
        Dim aFile As FileStream
        Try

            aFile = New FileStream(
                fileName, FileMode.Open)

            aFile.Close()
        Catch ex As Exception
            Try
                If aFile IsNot Nothing Then
                    aFile.Close()
                End If

            Catch ex2 As Exception
                writeToLog(ex2.ToString)
            End Try

        End Try
    End Sub
    ''' <summary>
    ''' Appends a time-stamped entry to a daily log file under the product's folder, creating the
    ''' folder on first use. The file name has unpadded year, month and day, and both messages
    ''' always go to the console as well, even if the file write fails.
    ''' </summary>
    Public Sub writeToLog(ByVal err1 As String, Optional ByVal err2 As String = "")
        Try
            Dim appsSpecificFolder As String = Environment.GetFolderPath(documentsFolder) & "\" & Application.ProductName
            If Not Directory.Exists(appsSpecificFolder) Then Directory.CreateDirectory(appsSpecificFolder)

            My.Computer.FileSystem.WriteAllText(
                    String.Format("{0}\ERR_{1}_{2}_{3}.log", appsSpecificFolder, Now.Year, Now.Month, Now.Day),
                        vbCrLf & "Evento del: " & Now.ToLongTimeString() & vbCrLf & err1 & vbCrLf & err2,
                        True)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
        Console.WriteLine(err1)
        Console.WriteLine(err2)
    End Sub
    Public sessiontoken As String
    ''' <summary>
    ''' Logs in to the invoicing portal in two steps that share the cookie container: a GET of the
    ''' login page, then a JSON POST of the stored username and password to CredentialSession. The
    ''' SessionToken from the reply is put in newSessionToken and also returned. Any request failure
    ''' shows a warning about account lockout and returns "", and callers treat "" as a failed
    ''' login.
    ''' </summary>
    Function autenticazioneaccettazione(ByRef w As HttpWebRequest, ByRef cookies As CookieContainer, ByRef newSessionToken As String) As String
        Dim html As String
        Try
            stato = 0
            ' Short pause before the first request.
            Threading.Thread.Sleep(200)
            w = WebRequest.Create(My.Settings.url_aruba & "#login")

            w.CookieContainer = cookies
            w.UserAgent = "Mozilla/5.0 (Windows NT 6.1; Win64; x64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/72.0.3626.119 Safari/537.36"
            ' The reply to the first request is only printed; its purpose is to fill the cookie
            ' container before the credential POST.
            Dim resp As WebResponse = w.GetResponse()
            Dim dataStream As Stream = resp.GetResponseStream()
            Dim sr As StreamReader = New StreamReader(dataStream)
            html = sr.ReadToEnd()
            resp.Close()
            Console.WriteLine(html)


            w = WebRequest.Create(My.Settings.url_aruba & "services/CredentialSession")
            w.CookieContainer = cookies
            w.Method = "POST"


            ' The JSON is built by concatenation, so a quote or backslash in the stored password
            ' or username would change its structure.
            Dim postString As String = "{""Password"":""" + My.Settings.password_aruba + """, ""UserName"": """ + My.Settings.username_aruba + """}"

            Dim postBuffer As Byte() = System.Text.Encoding.ASCII.GetBytes(postString)
            w.Method = "POST"
            w.ContentType = "application/json"
            w.ContentLength = postBuffer.Length

            Using stream As Stream = w.GetRequestStream()
                stream.Write(postBuffer, 0, postBuffer.Length)
            End Using
            resp = w.GetResponse()
            dataStream = resp.GetResponseStream()
            sr = New StreamReader(dataStream)
            html = sr.ReadToEnd()
            resp.Close()
            Console.WriteLine(html)


        Catch ex As Exception
            MessageBox.Show("Errore nell'accesso con le credenziali Entratel / Fisconline. Evitare di riprovare l'accesso in quanto potrebbe bloccarsi l'utenza e si richiederebbe lo sblocco con la password di primo accesso tramite Entratel", Application.ProductName)
            Return ""
        End Try

        ' Parsing is outside the Try, so a reply that is not JSON, or one with no SessionToken,
        ' throws to the caller instead of returning "".
        Dim inf = JsonConvert.DeserializeObject(Of JObject)(html)


        newSessionToken = inf("SessionToken").ToString
        Return newSessionToken

    End Function
    ''' <summary>
    ''' Adds the seconds to the Unix epoch and formats the result as day/month/year.
    ''' </summary>
    Public Function unixTimeToDate(ByVal seconds As Integer) As DateTime


        Dim date1 As DateTime = New DateTime(1970, 1, 1, 0, 0, 0)
        date1 = date1.AddSeconds(seconds)
        Return (date1.ToString("dd/MM/yyyy"))
    End Function
    ''' <summary>
    ''' Milliseconds since the Unix epoch in UTC, rounded to a whole number; e.g. 1.5 s after the
    ''' epoch gives 1500.
    ''' </summary>
    Function unixTime()
        Dim timeSpan As TimeSpan = (DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0))
        Dim timestamp = Math.Round(timeSpan.TotalSeconds * 1000)
        Return timestamp
    End Function

    ''' <summary>
    ''' Sends one invoice file through the portal: it logs in if no session token is cached,
    ''' rewrites the transmitter code in the file, asks the portal to check the invoice, and only if
    ''' the check reports no errors asks it to sign and send. It returns True only when the send
    ''' reply has an IdObjectFatturaInviata value. HTTP errors in the two portal calls are not
    ''' caught here and reach the caller.
    ''' </summary>
    Function inviaFatturaAruba(ByVal filepath As String, ByRef retError As String) As Boolean

        ' A new, empty container on each call; when sessiontoken is already cached no login runs,
        ' so later requests rely only on the auth-token header.
        Dim cookies As New CookieContainer

        Dim request As HttpWebRequest = WebRequest.Create(My.Settings.url_aruba & "#login")
        Dim response As WebResponse

        ' The token is kept in the module field across calls and is never cleared here, so after
        ' the first success every later send reuses it.
        If sessiontoken = "" Then
            If autenticazioneaccettazione(request, cookies, sessiontoken) = "" Then
                Return False
            End If
        End If

        ' Must run before the file is read below, because it replaces the file on disk with the
        ' corrected version.
        setDatiTrasmittente(filepath)


        Dim reqBytes As Byte()

        request = WebRequest.Create(My.Settings.url_aruba & "services/FatturaFrontEnd/CheckInvoiceForUpload")
        request.CookieContainer = cookies
        request.Referer = "https://fatturazioneelettronica.aruba.it/"
        request.Accept = "application/json, text/plain, */*"
        request.ContentType = "application/json"

        reqBytes = File.ReadAllBytes(filepath)
        ' The file name sent is the part after the last backslash; the whole file is sent as
        ' base64 together with the format version string.
        Dim postString As String = "{""FileBase64"":""" + Convert.ToBase64String(reqBytes) + """, ""FileName"": """ + filepath.Substring(filepath.LastIndexOf("\") + 1) + """, ""TracciatoSdiAbilitato"": ""V_1_2_1""}"
        reqBytes = System.Text.Encoding.ASCII.GetBytes(postString)
        request.UserAgent = "Mozilla/5.0 (Windows NT 6.1; Win64; x64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/72.0.3626.119 Safari/537.36"
        request.Headers.Add("entered-username", My.Settings.username_aruba)
        request.Headers.Add("auth-token", sessiontoken)
        request.Headers.Add("sec-fetch-site", "same-origin")
        request.Headers.Add("accept-encoding", "gzip, deflate, br")
        request.Headers.Add("accept-language", "it-IT,it;q=0.9,en-US;q=0.8,en;q=0.7")
        request.Headers.Add("sec-fetch-dest", "empty")
        request.Headers.Add("sec-fetch-mode", "cors")
        request.Headers.Add("x-requested-with", "XMLHttpRequest")

        request.Method = "POST"

        Using stream As Stream = request.GetRequestStream()
            stream.Write(reqBytes, 0, reqBytes.Length)
        End Using

        response = request.GetResponse()

        Dim html As String = New StreamReader(response.GetResponseStream()).ReadToEnd()
        response.Close()

        Console.WriteLine(html)

        Dim inf = JsonConvert.DeserializeObject(Of JObject)(html)
        ' Each entry of the Errors array is added to retError, one per line. retError is added to
        ' and never cleared, so a caller that passes in a non-empty string also gets False.
        For Each rt As JObject In inf("Errors")
            retError = retError & rt.ToString & vbCrLf
        Next
        If retError <> "" Then
            Return False
        End If

        '==========================================================================

        request = WebRequest.Create(My.Settings.url_aruba & "services/FatturaFrontEnd/SignAndSendInvoiceAndLotWithoutUpload")
        request.CookieContainer = cookies
        request.Referer = "https://fatturazioneelettronica.aruba.it/"
        request.Accept = "application/json, text/plain, */*"
        request.ContentType = "application/json"

        ' The file is read again so the send uses the same corrected file that passed the check.
        reqBytes = File.ReadAllBytes(filepath)

        ' Asks the portal to create the customer record and to leave the transmitter data as they
        ' are.
        postString = "{""FileBase64"":""" + Convert.ToBase64String(reqBytes) + """, ""OriginalFileName"": """ + filepath.Substring(filepath.LastIndexOf("\") + 1) + """, ""CreaAnagrafica"": true, ""CorreggiDatiTrasmittente"": false,  ""CorreggiSoggettoTrasmittente"": false, ""TracciatoSdiAbilitato"": ""V_1_2_1""}"
        reqBytes = System.Text.Encoding.ASCII.GetBytes(postString)
        request.UserAgent = "Mozilla/5.0 (Windows NT 6.1; Win64; x64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/72.0.3626.119 Safari/537.36"

        request.Headers.Add("entered-username", My.Settings.username_aruba)
        request.Headers.Add("worker-username", My.Settings.username_aruba)
        request.Headers.Add("auth-token", sessiontoken)
        request.Headers.Add("origin", "https://fatturazioneelettronica.aruba.it")
        request.Headers.Add("authority", "fatturazioneelettronica.aruba.it")
        request.Headers.Add("sec-fetch-site", "same-origin")
        request.Headers.Add("sec-ch-ua-mobile", "?0")
        request.Headers.Add("accept-encoding", "gzip, deflate, br")
        request.Headers.Add("accept-language", "it-IT,it;q=0.9,en-US;q=0.8,en;q=0.7")
        request.Headers.Add("sec-ch-ua", """ Not;A Brand"";v=""99"", ""Google Chrome"";v=""91"", ""Chromium"";v=""91""")
        request.Headers.Add("sec-fetch-dest", "empty")
        request.Headers.Add("sec-fetch-mode", "cors")
        request.Headers.Add("x-requested-with", "XMLHttpRequest")

        request.Method = "POST"

        Using stream As Stream = request.GetRequestStream()
            stream.Write(reqBytes, 0, reqBytes.Length)
        End Using

        response = request.GetResponse()

        html = New StreamReader(response.GetResponseStream()).ReadToEnd()
        response.Close()

        Console.WriteLine(html)

        inf = JsonConvert.DeserializeObject(Of JObject)(html)
        Dim id As String = ""
        ' A missing IdObjectFatturaInviata throws here; it is logged and leaves id empty, which
        ' gives False.
        Try
            id = inf("IdObjectFatturaInviata").ToString
        Catch ex As Exception
            writeToLog(ex.ToString)
        End Try


        If id <> "" Then
            Return True
        Else
            Return False
        End If


    End Function
    ''' <summary>
    ''' Rewrites the file so that every IdCodice directly under an IdTrasmittente element gets the
    ''' fixed value used below. The result is saved next to the file, then moved over the original.
    ''' </summary>
    Public Sub setDatiTrasmittente(ByVal filePath As String)
        Dim xmlDoc = New XmlDataDocument()
        ' With no resolver, loading does not fetch any external DTD or entity that the file refers
        ' to.
        xmlDoc.XmlResolver = Nothing
        Dim fs As FileStream
        Dim aperto As Boolean = False
        Dim cont As Integer
        ' Tries to open the file up to five times, waiting 500 ms after each failure. The loop
        ' exits after the fifth try whether or not the file opened, and an unopened stream then
        ' makes Load fail.
        Do
            aperto = False
            Try
                fs = New FileStream(filePath, FileMode.Open, FileAccess.Read)
                aperto = True
            Catch ex As Exception
                Threading.Thread.Sleep(500)
            End Try
            cont += 1
            If cont > 4 Then
                aperto = True
            End If
        Loop While Not aperto

        Try
            xmlDoc.Load(fs)
        Finally
            fs.Close()
        End Try

        Dim xmlnode As XmlNodeList
        xmlnode = xmlDoc.GetElementsByTagName("IdTrasmittente")

        Dim i As Integer
        For i = 0 To xmlnode.Count - 1

            Dim nodex As XmlNodeList
            nodex = xmlnode(i).ChildNodes
            Dim di As Integer
            For di = 0 To nodex.Count - 1

                If nodex(di).Name = "IdCodice" Then
                    ' Only the direct IdCodice children of each IdTrasmittente are changed;
                    ' IdCodice elements elsewhere in the document are left as they are.
                    If nodex(di).InnerText <> "00000000000" Then
                        nodex(di).InnerText = ("00000000000")
                    End If
                End If
            Next
        Next

        xmlDoc.Save(filePath & "_corr.xml")

        ' The original is deleted before the move because File.Move does not overwrite an existing
        ' target.
        File.Delete(filePath)
        File.Move(filePath & "_corr.xml", filePath)

    End Sub

    ''' <summary>
    ''' Sorts ListView rows by one column: numerically when both cells are numeric, by date when
    ''' both parse as dates, and otherwise by string. A row with no subitem at that column compares
    ''' as an empty string.
    ''' </summary>
    Public Class ListViewComparer

        Implements IComparer
        Private m_ColumnNumber As Integer
        Private m_SortOrder As SortOrder
        Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
            m_ColumnNumber = column_number
            m_SortOrder = sort_order
        End Sub
        ''' <summary>
        ''' Example: "10" and "9" are both numeric, so 10 sorts after 9, whereas as strings "10"
        ''' would sort first. Descending order just swaps the two operands in each branch.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
            Dim item_y As ListViewItem = DirectCast(y, ListViewItem)
            Dim string_x As String
            If item_x.SubItems.Count <= m_ColumnNumber Then
                string_x = ""
            Else
                string_x = item_x.SubItems(m_ColumnNumber).Text
            End If
            Dim string_y As String
            If item_y.SubItems.Count <= m_ColumnNumber Then
                string_y = ""
            Else
                string_y = item_y.SubItems(m_ColumnNumber).Text
            End If
            If (m_SortOrder = SortOrder.Ascending) Then
                If IsNumeric(string_x) And IsNumeric(string_y) Then
                    Return Val(string_x).CompareTo(Val(string_y))
                ElseIf IsDate(string_x) And IsDate(string_y) Then
                    Return DateTime.Parse(string_x).CompareTo(DateTime.Parse(string_y))
                Else
                    Return String.Compare(string_x, string_y)
                End If
            Else
                If IsNumeric(string_x) And IsNumeric(string_y) Then
                    Return Val(string_y).CompareTo(Val(string_x))
                ElseIf IsDate(string_x) And IsDate(string_y) Then
                    Return DateTime.Parse(string_y).CompareTo(DateTime.Parse(string_x))
                Else
                    Return String.Compare(string_y, string_x)
                End If
            End If
        End Function
    End Class


End Module
