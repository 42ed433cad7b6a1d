''' <summary>
''' The licence window against the licence server stand-in, which refuses every code and demo.
''' </summary>
Public Class ProveLicenza
    ''' <summary>
    ''' Shows the default frmLicenza2 instance.
    ''' </summary>
    Private Function Finestra() As frmLicenza2
        Dim f As frmLicenza2 = FatturInvia.My.MyProject.Forms.frmLicenza2
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub SenzaNomeOEmailNonSiChiedeNulla()
        Using stub As New Sostituto(), f As frmLicenza2 = Finestra(), chiusore As New Chiusore(f)
            f.txtEmail.Text = "rossi@example.com"
            f.txtCodiceLicenza.Text = "ABC"
            ' The first press has no company name and the second (Button1) has no email. Each
            ' press shows a message that Chiusore closes, and neither request reaches
            ' /attivazione.
            f.btnOK.PerformClick()
            f.txtRagioneSociale.Text = "Rossi Srl"
            f.txtEmail.Text = ""
            f.Button1.PerformClick()

            Assert.Equal(2, chiusore.Chiuse.Count)
            Assert.Equal(0, stub.Richieste("/attivazione"))
        End Using
    End Sub

    <Fact>
    Public Sub InvioConCodiceEDemoSonoRifiutati()
        Using stub As New Sostituto(), f As frmLicenza2 = Finestra(), chiusore As New Chiusore(f)
            f.txtRagioneSociale.Text = "Rossi Srl"
            f.txtEmail.Text = "rossi@example.com"
            ' OnKeyDown is protected and invoked through reflection, as if Enter were pressed in
            ' the code box.
            Dim invio = Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.txtCodiceLicenza, {New KeyEventArgs(Keys.Enter)})
            f.txtCodiceLicenza.Text = "ABC"
            invio()
            f.txtCodiceLicenza.Text = ""
            invio()

            ' The asserts show that a code sends a prodotto= request and an empty code sends a
            ' prodottoDemo= request. The stub refuses both.
            Assert.Equal(1, stub.Richieste("?prodotto=FatturInvia"))
            Assert.Equal(1, stub.Richieste("?prodottoDemo=FatturInvia"))
            ' After the refusals no code is saved, the two messages were closed, and the main
            ' window never opened.
            Assert.Equal("", FatturInvia.My.Settings.codice_licenza)
            Assert.Equal(2, chiusore.Chiuse.Count)
            Assert.DoesNotContain(chiusore.Chiuse, Function(c) c.StartsWith("frmMain"))
        End Using
    End Sub

    <Fact>
    Public Sub IlCodiceSalvatoRifiutatoVieneCancellato()
        Using stub As New Sostituto()
            FatturInvia.My.Settings.codice_licenza = "ABC"
            FatturInvia.My.Settings.ragione_sociale = "Rossi Srl"
            FatturInvia.My.Settings.email = "rossi@example.com"
            Using chiusore As New Chiusore(), f As frmLicenza2 = Finestra()
                ' Showing the window checks the saved code against the stub. Its refusal clears
                ' the code, the company name and the email.
                Assert.Equal(1, stub.Richieste("codice=ABC"))
                Assert.Equal({"", "", ""}, {FatturInvia.My.Settings.codice_licenza, FatturInvia.My.Settings.ragione_sociale, FatturInvia.My.Settings.email})
            End Using
        End Using
    End Sub
End Class
