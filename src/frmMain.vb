''' <summary>
''' Main window for sending XML e-invoices. On load it shows the licence state, fills the portal
''' credentials from settings and loads saved data from the save_data path, and on close it saves to
''' that same path. Each file the user picks becomes a row with an empty status column. The send
''' button then fills that column for each row in turn with "Inviata", the returned error text or an
''' exception message.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' -1 matches no column, so the first header click always sorts ascending.
    ''' </summary>
    Private colonnaOrdinata As Integer = -1
    Private ordine As SortOrder

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = Application.ProductName
        lblLicenza.Text = statoLicenza
        txtUsername.Text = My.Settings.username_aruba
        txtPassword.Text = My.Settings.password_aruba
        loadData(My.Settings.save_data)
    End Sub

    ''' <summary>
    ''' The licence window is only hidden while this one is open, so closing it ends the program.
    ''' </summary>
    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        saveData(My.Settings.save_data)
        Application.Exit()
    End Sub

    Private Sub btnAggiungi_Click(sender As Object, e As EventArgs) Handles btnAggiungi.Click
        Using dlg As New OpenFileDialog
            dlg.Multiselect = True
            dlg.Filter = "Fatture elettroniche (*.xml)|*.xml"
            If dlg.ShowDialog() = DialogResult.OK Then
                For Each fileName As String In dlg.FileNames
                    ' The empty second column is the status cell that btnInvia_Click writes
                    ' through SubItems(1), so every row needs both columns.
                    lvFatture.Items.Add(New ListViewItem(New String() {fileName, ""}))
                Next
            End If
        End Using
    End Sub

    Private Sub btnInvia_Click(sender As Object, e As EventArgs) Handles btnInvia.Click
        ' Credentials are saved before any send, so they persist even when every file fails.
        My.Settings.username_aruba = txtUsername.Text
        My.Settings.password_aruba = txtPassword.Text
        My.Settings.Save()
        For Each item As ListViewItem In lvFatture.Items
            ' This is initialised on each pass because a local declared inside a loop otherwise
            ' keeps its value from the previous pass.
            Dim errore As String = ""
            Try
                If inviaFatturaAruba(item.Text, errore) Then
                    item.SubItems(1).Text = "Inviata"
                Else
                    item.SubItems(1).Text = errore
                End If
            Catch ex As Exception
                ' A failure on one file is logged and shown on its own row, and the loop goes on
                ' with the next file.
                writeToLog(ex.ToString)
                item.SubItems(1).Text = ex.Message
            End Try
        Next
    End Sub

    Private Sub btnGuida_Click(sender As Object, e As EventArgs) Handles btnGuida.Click
        openGuida("invio")
    End Sub

    ''' <summary>
    ''' A click on a header sorts on that column; a second click on the same column reverses the order.
    ''' </summary>
    Private Sub lvFatture_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvFatture.ColumnClick
        ' Example: clicks on columns 0, 0, 0 and then 1 give ascending, descending, ascending and
        ' ascending.
        If e.Column = colonnaOrdinata AndAlso ordine = SortOrder.Ascending Then
            ordine = SortOrder.Descending
        Else
            ordine = SortOrder.Ascending
        End If
        colonnaOrdinata = e.Column
        ' Assigning a new comparer makes the ListView sort again at once.
        lvFatture.ListViewItemSorter = New ListViewComparer(e.Column, ordine)
    End Sub
End Class
