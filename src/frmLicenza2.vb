' Gates entry to the main window behind a license or demo activation. On load it picks the update
' endpoints, registers the embedded browser's emulation entry, sets TLS, prepares the Documents
' data folder and exception handlers, and runs the update check. It then revalidates any stored
' license and opens frmMain at once if the check passes. Otherwise the user enters a name and
' e-mail, then either a license code (OK) or a demo start (Button1). Either path saves the details
' to My.Settings, hides this form and shows frmMain modally.
Imports Microsoft.Win32
Imports System.IO

Public Class frmLicenza2
    ''' <summary>
    ''' Closing this form without activating ends the whole program, since it is the only way into
    ''' frmMain.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Application.Exit()

    End Sub
    ''' <summary>
    ''' Fields are checked in order name, e-mail, code, and the first empty one stops the click with
    ''' a message. Values are saved only when checkLicense returns True, so the automatic check in
    ''' Load can reuse them on the next start.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Dim checkLic As Boolean

        If txtRagioneSociale.Text = "" Then
            MessageBox.Show("Indicare il nome del cliente")
            Return
        End If
        If txtEmail.Text = "" Then
            MessageBox.Show("Indicare un indirizzo e-mail")
            Return
        End If
        If txtCodiceLicenza.Text = "" Then
            MessageBox.Show("Indicare il codice della licenza acquistata")
            Return
        End If


        checkLic = checkLicense(txtCodiceLicenza.Text, txtRagioneSociale.Text, txtEmail.Text)


        If checkLic = True Then
            My.Settings.codice_licenza = txtCodiceLicenza.Text
            My.Settings.ragione_sociale = txtRagioneSociale.Text
            My.Settings.email = txtEmail.Text
            My.Settings.Save()
            ' ShowDialog blocks here until frmMain closes, and this form stays hidden the whole
            ' time.
            Me.Hide()
            frmMain.ShowDialog()
        Else

        End If
    End Sub

    Private Sub frmLicenza2_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' ProductName selects the base URL and the default update manifest. A non-empty
        ' url_update_manifest setting then replaces the manifest, and all of this is set before
        ' checkForUpdates is called.
        If Application.ProductName = "RecuFatture" Then
            URLBase = "https://www.product.example/"
            APP_UPDATE_MANIFEST = "https://www.vendor.example/software_updates/recufatture/update.ver"

        Else
            URLBase = "https://www.vendor.example/"
            APP_UPDATE_MANIFEST = "https://www.vendor.example/software_updates/fatturecupera/update.ver"

        End If
        If My.Settings.url_update_manifest <> "" Then APP_UPDATE_MANIFEST = My.Settings.url_update_manifest

        Dim regKey As RegistryKey
        ' Per-user FEATURE_BROWSER_EMULATION entries set the rendering mode of the WebBrowser
        ' control for this process. The vshost name covers runs under the Visual Studio hosting
        ' process.
        regKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", True)
        If regKey Is Nothing Then
            regKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
        End If

        If regKey.GetSubKeyNames().Contains(Application.ProductName & ".exe") = False Then
            regKey.CreateSubKey(Application.ProductName & ".exe").Close()
            regKey.CreateSubKey(Application.ProductName & ".vshost.exe").Close()
        End If

        regKey.SetValue(Application.ProductName & ".vshost.exe", 11000, RegistryValueKind.DWord)
        regKey.SetValue(Application.ProductName & ".exe", 11000, RegistryValueKind.DWord)
        regKey.Close()

        Net.ServicePointManager.Expect100Continue = True
        ' Assigning replaces any earlier protocol flags, so network calls made later in this
        ' process use TLS 1.2.
        Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

        ' Holds only the enum value, which GetFolderPath resolves to a real path below.
        documentsFolder = Environment.SpecialFolder.MyDocuments

        Application.EnableVisualStyles()

        applicationPath = IO.Path.Combine(Environment.GetFolderPath(documentsFolder), Application.ProductName)

        If IO.Directory.Exists(applicationPath) = False Then
            IO.Directory.CreateDirectory(applicationPath)
        End If

        ' Registered before checkForUpdates and the license check run.
        AddHandler Application.ThreadException, AddressOf MyThreadExceptionHandler
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf MyUnhandledExceptionHandler

        checkForUpdates()


        ' Defaults the data file to config.dat in the Documents\ProductName folder when no path
        ' was saved.
        If My.Settings.save_data = "" Then
            If IO.Directory.Exists(IO.Path.Combine(Environment.GetFolderPath(documentsFolder), Application.ProductName)) = False Then
                IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetFolderPath(documentsFolder), Application.ProductName))
            End If
            My.Settings.save_data = IO.Path.Combine(Environment.GetFolderPath(documentsFolder), Application.ProductName, "config.dat")
        End If

        txtRagioneSociale.Text = My.Settings.ragione_sociale
        txtEmail.Text = My.Settings.email
        Me.Text = Application.ProductName & " v." & Application.ProductVersion
        ' A stored license that fails revalidation wipes all three settings. The text boxes keep
        ' the old name and e-mail for this session, and the next start shows an empty form.
        If My.Settings.codice_licenza <> "" Then
            Dim checkLic As Boolean
            checkLic = checkLicense(My.Settings.codice_licenza, My.Settings.ragione_sociale, My.Settings.email)
            If checkLic = True Then
                Me.Hide()
                frmMain.ShowDialog()
            Else

                My.Settings.codice_licenza = ""
                My.Settings.ragione_sociale = ""
                My.Settings.email = ""
                My.Settings.Save()
            End If
        End If

    End Sub

    ''' <summary>
    ''' A demo needs only a name and e-mail. On success the license code is cleared, so the next
    ''' start skips the automatic check in Load and shows this form again with the saved name and
    ''' e-mail.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim startDemoStatus As String
        If txtRagioneSociale.Text = "" Then
            MessageBox.Show("Indicare il nome del cliente")
            Return
        End If
        If txtEmail.Text = "" Then
            MessageBox.Show("Indicare un indirizzo e-mail")
            Return
        End If

        startDemoStatus = startDemo(txtRagioneSociale.Text, txtEmail.Text, My.Settings.codice_licenza_demo)
        If startDemoStatus Then
            My.Settings.codice_licenza = ""
            My.Settings.ragione_sociale = txtRagioneSociale.Text
            My.Settings.email = txtEmail.Text
            My.Settings.Save()
            Me.Hide()
            frmMain.ShowDialog()
        Else

        End If

    End Sub

    Private Sub txtCodiceLicenza_TextChanged(sender As Object, e As EventArgs) Handles txtCodiceLicenza.TextChanged

    End Sub

    Private Sub txtCodiceLicenza_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCodiceLicenza.KeyDown
        ' With an empty code, Enter starts the demo; otherwise it submits the code through OK.
        If e.KeyCode = Keys.Enter Then
            If txtCodiceLicenza.Text = "" Then : Button1.PerformClick()
            Else : btnOK.PerformClick()
            End If

        End If

    End Sub
End Class
