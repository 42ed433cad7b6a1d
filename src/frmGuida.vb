Public Class frmGuida
    Private localUrl As String
    Public Sub New(url As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        localUrl = url

    End Sub
    Private Sub frmGuida_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = Application.ProductName
        Me.Icon = frmMain.Icon
        ' Hide the page's script error dialogs so they don't interrupt the help window.
        WebBrowser1.ScriptErrorsSuppressed = True
        WebBrowser1.Navigate(localUrl)

    End Sub
End Class
