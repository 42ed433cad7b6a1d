Imports System.ComponentModel
Imports System.IO
Imports System.Net
''' <summary>
''' Update prompt that gets UPDATER.EXE into the application folder, either by download or by file
''' copy, and then runs it.
''' </summary>
Public Class frmUpdater
    Dim _updateFile As String
    Dim _newVer As String
    Dim _curVer As String

    Public Sub New(ByVal updateFile As String, ByVal newVer As String, ByVal curVer As String)

        ' Chiamata richiesta dalla Progettazione Windows Form.
        InitializeComponent()

        Me.Text = "Aggiornamento di " & Application.ProductName

        ' The constructor only stores these values; the update source is read when the user
        ' presses the update button.
        _updateFile = updateFile
        _newVer = newVer
        _curVer = curVer


        lblNotifica.Text = String.Format("E' disponibile per l'applicazione l'aggiornamento alla versione {0}. La versione corrente è la {1}. Premere AGGIORNA per scaricare ed installare automaticamente l'aggiornamento.", newVer, curVer)
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    Private Sub btnAggiorna_Click(sender As Object, e As EventArgs) Handles btnAggiorna.Click
        Me.Cursor = Cursors.WaitCursor
        lblNotifica.Text = "Attendere... Scaricamento dell'aggiornamento in corso"
        ' A source starting with "http" is downloaded asynchronously with progress shown; anything
        ' else is treated as a file path and copied, overwriting any existing UPDATER.EXE.
        If _updateFile.Trim().Substring(0, 4) = "http" Then
            pbar.Visible = True
            lblProg.Visible = True
            lblStatus.Visible = True
            DownLoadFileInBackground(_updateFile)
        Else
            IO.File.Copy(_updateFile.Trim(), applicationPath & "\UPDATER.EXE", True)
            ' Calling the completion handler with no error and not cancelled sends the copy case
            ' through the same launch path as a finished download.
            DownloadCompletato(Me, New AsyncCompletedEventArgs(Nothing, False, Nothing))
        End If

    End Sub

    Public Sub DownloadCompletato(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' On error the form stays open with the default cursor, so the user can try again or quit.
        If e.Error IsNot Nothing Then
            Me.Cursor = Cursors.Default
            MessageBox.Show("Errore nell'aggiornamento: " & e.Error.ToString)
            Exit Sub
        End If
        ' On success UPDATER.EXE is started with "/SILENT", and End then terminates this
        ' application at once.
        If Not e.Cancelled Then

            'Start the Update Process.
            Process.Start(Path.Combine(applicationPath, "UPDATER.EXE"), "/SILENT")

            Me.Cursor = Cursors.Default
            pbar.Value = 100
            End
        End If

    End Sub
    ''' <summary>
    ''' DownloadFileAsync returns immediately, so later failures arrive in DownloadCompletato as
    ''' e.Error; only exceptions such as a malformed Uri are caught here.
    ''' </summary>
    Public Sub DownLoadFileInBackground(ByVal address As String)
        Try
            Dim webClient As New WebClient
            AddHandler webClient.DownloadFileCompleted, New AsyncCompletedEventHandler(AddressOf DownloadCompletato)
            AddHandler webClient.DownloadProgressChanged, New Net.DownloadProgressChangedEventHandler(AddressOf DownloadProgressCallback)
            Dim downFrom = New Uri(address)
            webClient.DownloadFileAsync(downFrom, Path.Combine(applicationPath, "UPDATER.EXE"))

        Catch ex As Exception
            MessageBox.Show("Errore nell'aggiornamento: " & ex.ToString)
            Exit Sub
        End Try
    End Sub

    Private Sub DownloadProgressCallback(ByVal sender As Object, ByVal e As Net.DownloadProgressChangedEventArgs)
        pbar.Value = e.ProgressPercentage
        lblProg.Text = e.ProgressPercentage & " %"
        ' Sizes use banker's rounding, so 2560 bytes (2.5 KB) shows as 2KB, and 1536000 bytes
        ' shows as 1500KB.
        lblStatus.Text = String.Format("{0}KB/{1}KB completati.", Math.Round(e.BytesReceived / 1024, 0, MidpointRounding.ToEven), Math.Round(e.TotalBytesToReceive / 1024, 0, MidpointRounding.ToEven))
    End Sub

    Private Sub frmUpdater_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = frmMain.Icon
    End Sub

    Private Sub btnEsci_Click(sender As Object, e As EventArgs) Handles btnEsci.Click
        ' Quits without updating.
        Application.Exit()
    End Sub
End Class
