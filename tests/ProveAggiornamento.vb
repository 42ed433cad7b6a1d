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

    ''' <summary>
    ''' A newer version, with a local installer, ends the program in End: so the test runs itself once more in a
    ''' process of its own, which starts the program and presses AGGIORNA; the installer, copied as UPDATER.EXE
    ''' and started by the updater, writes its argument into a file.
    ''' </summary>
    <Fact>
    Public Sub UnaVersionePiuRecenteAvviaLInstallatoreLocale()
        Dim manifesto As String = Environment.GetEnvironmentVariable("MANIFESTO_AGGIORNAMENTO")
        If manifesto IsNot Nothing Then
            FatturInvia.My.Settings.url_update_manifest = manifesto
            Dim timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub() Application.OpenForms.OfType(Of frmUpdater)().FirstOrDefault()?.btnAggiorna.PerformClick()
            timer.Start()
            modMain.main()
            Return
        End If
        Using stub As New Sostituto()
            Dim segno As String = Path.Combine(stub.Cartella, "avviato")
            Dim installatore As String = Path.Combine(stub.Cartella, "setup.sh")
            File.WriteAllText(installatore, "#!/bin/sh" & vbLf & "echo $1 > " & segno & vbLf)
            Process.Start("chmod", "+x " & installatore).WaitForExit()
            File.WriteAllText(Path.Combine(stub.Cartella, "aggiornamenti", "update.ver"), String.Join(vbCrLf, "1", "0", "0", "1", installatore))
            Dim info As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" -method {2}.{3}", Environment.GetCommandLineArgs()(0),
                Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tests.dll"), GetType(ProveAggiornamento).FullName, NameOf(UnaVersionePiuRecenteAvviaLInstallatoreLocale))) With {.UseShellExecute = False}
            info.EnvironmentVariables("MANIFESTO_AGGIORNAMENTO") = FatturInvia.My.Settings.url_update_manifest
            Using figlio As Process = Process.Start(info)
                If Not figlio.WaitForExit(60000) Then figlio.Kill()
            End Using
            Assert.Equal("/SILENT", File.ReadAllText(segno).Trim())
        End Using
    End Sub
End Class
