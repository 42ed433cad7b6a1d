Public Class ProveAggiornamento
    <Fact>
    Public Sub UnaVersioneNonPiuRecenteNonApreLAggiornamento()
        Using stub As New Sostituto()
            File.WriteAllText(Path.Combine(stub.Cartella, "aggiornamenti", "update.ver"), "1" & vbCrLf & "0" & vbCrLf & "0" & vbCrLf & "0" & vbCrLf & stub.Indirizzo & "aggiornamenti/setup.exe")
            Using chiusore As New Chiusore(), f As frmLicenza2 = FatturInvia.My.MyProject.Forms.frmLicenza2
                f.Show()
                Assert.Equal(1, stub.Richieste("GET /aggiornamenti/update.ver 200"))
                Assert.Empty(chiusore.Chiuse)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LAggiornamentoLocaleVieneCopiato()
        applicationPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(applicationPath)
        Dim installatore As String = Path.Combine(applicationPath, "setup.exe")
        File.WriteAllText(installatore, "installatore")
        Using f As New frmUpdater(installatore, "1.0.0.1", "1.0.0.0")
            f.Show()
            f.btnAggiorna.PerformClick()
        End Using
        Assert.Equal("installatore", File.ReadAllText(Path.Combine(applicationPath, "UPDATER.EXE")))
    End Sub
End Class
