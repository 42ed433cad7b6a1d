Public Class ProveAvvio
    <Fact>
    Public Sub LaFinestraDiLicenzaMostraVersioneEDatiSalvati()
        Using stub As New Sostituto()
            FatturInvia.My.Settings.ragione_sociale = "Rossi Srl"
            FatturInvia.My.Settings.email = "rossi@example.com"
            Dim letti As String() = Nothing
            Dim timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       ' The timer is stopped first so the window is read and
                                       ' closed only once, which lets main return.
                                       timer.Stop()
                                       Dim f As frmLicenza2 = FatturInvia.My.MyProject.Forms.frmLicenza2
                                       letti = {f.Text, f.txtRagioneSociale.Text, f.txtEmail.Text}
                                       f.Close()
                                   End Sub
            timer.Start()
            modMain.main()

            Assert.Equal({"FatturInvia v.1.0.0.0", "Rossi Srl", "rossi@example.com"}, letti)
            Assert.Equal(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "FatturInvia", "config.dat"), FatturInvia.My.Settings.save_data)
        End Using
    End Sub
End Class
