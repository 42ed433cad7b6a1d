Imports System.Globalization
Imports System.Xml

''' <summary>
''' The main window: sorting its list, the help window, and sending invoices to the portal stand-in.
''' </summary>
Public Class ProveInvio
    ''' <summary>
    ''' Shows the default frmMain instance and adds one row per array, each array giving the column
    ''' texts.
    ''' </summary>
    Private Function Finestra(ParamArray righe As String()()) As frmMain
        Dim f As frmMain = FatturInvia.My.MyProject.Forms.frmMain
        f.Show()
        For Each riga As String() In righe
            f.lvFatture.Items.Add(New ListViewItem(riga))
        Next
        Return f
    End Function

    ''' <summary>
    ''' Reads column n of every row in the order currently displayed.
    ''' </summary>
    Private Function Colonna(f As frmMain, n As Integer) As String()
        Return f.lvFatture.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(n).Text).ToArray()
    End Function

    <Fact>
    Public Sub UnClicSullIntestazioneOrdinaIlSecondoInverte()
        ' The expected orders are numeric and chronological, not text order (as text "10" < "100"
        ' < "9"). The dates use English month names, so the culture is fixed.
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Using f As frmMain = Finestra({"10", "1 Mar 2024"}, {"9", "20 Dec 2023"}, {"100", "5 Jan 2024"})
            ' OnColumnClick is protected, so it is invoked through reflection to raise ColumnClick
            ' the way a header click would.
            Dim clic = Sub(n As Integer) GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.lvFatture, {New ColumnClickEventArgs(n)})
            clic(0)
            Assert.Equal({"9", "10", "100"}, Colonna(f, 0))
            ' The first click on column 1 sorts ascending, and the second click on the same column
            ' reverses it.
            clic(1)
            Assert.Equal({"20 Dec 2023", "5 Jan 2024", "1 Mar 2024"}, Colonna(f, 1))
            clic(1)
            Assert.Equal({"1 Mar 2024", "5 Jan 2024", "20 Dec 2023"}, Colonna(f, 1))
        End Using
    End Sub

    <Fact>
    Public Sub GuidaApreLaFinestraDellaGuida()
        Using f As frmMain = Finestra()
            f.btnGuida.PerformClick()
            ' Single fails if the help button opened no frmGuida or more than one.
            Dim guida As Form = Application.OpenForms.OfType(Of frmGuida)().Single()
            guida.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Writes a minimal invoice with the given root element. Header and body are present, so a root
    ''' other than FatturaElettronica is the stub's only objection.
    ''' </summary>
    Private Function Fattura(cartella As String, nome As String, radice As String) As String
        Dim percorso As String = Path.Combine(cartella, nome)
        File.WriteAllText(percorso, "<p:" & radice & " xmlns:p=""http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v1.2"" versione=""FPR12""><FatturaElettronicaHeader><DatiTrasmissione><IdTrasmittente><IdPaese>IT</IdPaese><IdCodice>01234567890</IdCodice></IdTrasmittente></DatiTrasmissione></FatturaElettronicaHeader><FatturaElettronicaBody/></p:" & radice & ">")
        Return percorso
    End Function

    <Fact>
    Public Sub InviaLeFattureValideEMostraGliErrori()
        Using stub As New Sostituto("mario", "segreta")
            ' An empty session token makes the send start with a login to this stub.
            sessiontoken = ""
            Using f As frmMain = Finestra({Fattura(stub.Cartella, "buona.xml", "FatturaElettronica"), ""}, {Fattura(stub.Cartella, "errata.xml", "Ordine"), ""})
                f.txtUsername.Text = "mario"
                f.txtPassword.Text = "segreta"
                f.btnInvia.PerformClick()

                Assert.Equal("Inviata", f.lvFatture.Items(0).SubItems(1).Text)
                ' The stub's error text for a wrong root names FatturaElettronica.
                Assert.Contains("FatturaElettronica", f.lvFatture.Items(1).SubItems(1).Text)
                Dim inviate As String() = Directory.GetFiles(Path.Combine(stub.Cartella, "inviate"))
                ' Only the valid invoice reaches the stub's inviate folder.
                Assert.Single(inviate)
                Dim doc As New XmlDocument()
                doc.Load(inviate(0))
                ' The file was written with IdCodice 01234567890, so the test expects the program
                ' to replace that value before upload.
                Assert.Equal("00000000000", doc.GetElementsByTagName("IdCodice")(0).InnerText)
                Assert.Equal("mario", FatturInvia.My.Settings.username_aruba)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ConLaPasswordErrataNonSiInviaNulla()
        Using stub As New Sostituto("mario", "segreta")
            sessiontoken = ""
            ' Chiusore keeps the main window open and closes anything else. The only window it
            ' closes is the message shown when the wrong password is refused, and the status cell
            ' stays empty.
            Using f As frmMain = Finestra({Fattura(stub.Cartella, "buona.xml", "FatturaElettronica"), ""}), chiusore As New Chiusore(f)
                f.txtUsername.Text = "mario"
                f.txtPassword.Text = "sbagliata"
                f.btnInvia.PerformClick()

                Assert.Single(chiusore.Chiuse)
                Assert.Equal("", f.lvFatture.Items(0).SubItems(1).Text)
                Assert.False(Directory.Exists(Path.Combine(stub.Cartella, "inviate")))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub UnaFatturaMalformataMostraLErroreAncheSeIlLogNonSiScrive()
        ' A directory is created at the day's log file path, so writing the log fails. The test
        ' checks that the error still reaches the row.
        documentsFolder = Environment.SpecialFolder.MyDocuments
        Dim log As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "FatturInvia", String.Format("ERR_{0}_{1}_{2}.log", Now.Year, Now.Month, Now.Day))
        File.Delete(log)
        Directory.CreateDirectory(log)
        Try
            sessiontoken = "sessione" ' already logged in, so the send reads the file at once
            Dim fattura As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
            ' An unclosed root element, so the document is not well-formed.
            File.WriteAllText(fattura, "<FatturaElettronica>")
            Using f As frmMain = Finestra({fattura, ""})
                f.btnInvia.PerformClick()
                Assert.NotEqual("", f.lvFatture.Items(0).SubItems(1).Text)
            End Using
        Finally
            ' Removes the directory so later runs can write the log file again.
            Directory.Delete(log)
        End Try
    End Sub
End Class
