<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.lblLicenza = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lvFatture = New System.Windows.Forms.ListView()
        Me.colFile = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colEsito = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnAggiungi = New System.Windows.Forms.Button()
        Me.btnInvia = New System.Windows.Forms.Button()
        Me.btnGuida = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblLicenza
        '
        Me.lblLicenza.Location = New System.Drawing.Point(12, 9)
        Me.lblLicenza.Name = "lblLicenza"
        Me.lblLicenza.Size = New System.Drawing.Size(560, 16)
        Me.lblLicenza.TabIndex = 0
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(12, 34)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(180, 21)
        Me.txtUsername.TabIndex = 1
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(198, 34)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(180, 21)
        Me.txtPassword.TabIndex = 2
        '
        'lvFatture
        '
        Me.lvFatture.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFile, Me.colEsito})
        Me.lvFatture.FullRowSelect = True
        Me.lvFatture.Location = New System.Drawing.Point(12, 64)
        Me.lvFatture.Name = "lvFatture"
        Me.lvFatture.Size = New System.Drawing.Size(560, 250)
        Me.lvFatture.TabIndex = 3
        Me.lvFatture.UseCompatibleStateImageBehavior = False
        Me.lvFatture.View = System.Windows.Forms.View.Details
        '
        'colFile
        '
        Me.colFile.Text = "File"
        Me.colFile.Width = 340
        '
        'colEsito
        '
        Me.colEsito.Text = "Esito"
        Me.colEsito.Width = 200
        '
        'btnAggiungi
        '
        Me.btnAggiungi.Location = New System.Drawing.Point(335, 324)
        Me.btnAggiungi.Name = "btnAggiungi"
        Me.btnAggiungi.Size = New System.Drawing.Size(75, 23)
        Me.btnAggiungi.TabIndex = 4
        Me.btnAggiungi.Text = "Aggiungi..."
        Me.btnAggiungi.UseVisualStyleBackColor = True
        '
        'btnInvia
        '
        Me.btnInvia.Location = New System.Drawing.Point(416, 324)
        Me.btnInvia.Name = "btnInvia"
        Me.btnInvia.Size = New System.Drawing.Size(75, 23)
        Me.btnInvia.TabIndex = 5
        Me.btnInvia.Text = "Invia"
        Me.btnInvia.UseVisualStyleBackColor = True
        '
        'btnGuida
        '
        Me.btnGuida.Location = New System.Drawing.Point(497, 324)
        Me.btnGuida.Name = "btnGuida"
        Me.btnGuida.Size = New System.Drawing.Size(75, 23)
        Me.btnGuida.TabIndex = 6
        Me.btnGuida.Text = "Guida"
        Me.btnGuida.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 359)
        Me.Controls.Add(Me.btnGuida)
        Me.Controls.Add(Me.btnInvia)
        Me.Controls.Add(Me.btnAggiungi)
        Me.Controls.Add(Me.lvFatture)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lblLicenza)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmMain"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLicenza As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lvFatture As System.Windows.Forms.ListView
    Friend WithEvents colFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents colEsito As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnAggiungi As System.Windows.Forms.Button
    Friend WithEvents btnInvia As System.Windows.Forms.Button
    Friend WithEvents btnGuida As System.Windows.Forms.Button
End Class
