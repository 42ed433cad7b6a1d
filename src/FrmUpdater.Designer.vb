<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdater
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
    'Può essere modificata tramite Progettazione Windows Form.  
    'Non modificarla tramite l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdater))
        Me.btnAggiorna = New System.Windows.Forms.Button()
        Me.lblNotifica = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblProg = New System.Windows.Forms.Label()
        Me.pbar = New System.Windows.Forms.ProgressBar()
        Me.btnEsci = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnAggiorna
        '
        Me.btnAggiorna.Location = New System.Drawing.Point(240, 154)
        Me.btnAggiorna.Name = "btnAggiorna"
        Me.btnAggiorna.Size = New System.Drawing.Size(75, 24)
        Me.btnAggiorna.TabIndex = 3
        Me.btnAggiorna.Text = "AGGIORNA"
        Me.btnAggiorna.UseVisualStyleBackColor = True
        '
        'lblNotifica
        '
        Me.lblNotifica.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNotifica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotifica.Location = New System.Drawing.Point(88, 9)
        Me.lblNotifica.Name = "lblNotifica"
        Me.lblNotifica.Size = New System.Drawing.Size(317, 90)
        Me.lblNotifica.TabIndex = 2
        Me.lblNotifica.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(79, 81)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(91, 119)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(270, 16)
        Me.lblStatus.TabIndex = 11
        Me.lblStatus.Text = "0 %"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblStatus.Visible = False
        '
        'lblProg
        '
        Me.lblProg.AutoSize = True
        Me.lblProg.Location = New System.Drawing.Point(366, 98)
        Me.lblProg.Name = "lblProg"
        Me.lblProg.Size = New System.Drawing.Size(27, 13)
        Me.lblProg.TabIndex = 10
        Me.lblProg.Text = "0 %"
        Me.lblProg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblProg.Visible = False
        '
        'pbar
        '
        Me.pbar.Location = New System.Drawing.Point(3, 92)
        Me.pbar.Name = "pbar"
        Me.pbar.Size = New System.Drawing.Size(358, 24)
        Me.pbar.TabIndex = 9
        Me.pbar.Visible = False
        '
        'btnEsci
        '
        Me.btnEsci.Location = New System.Drawing.Point(321, 154)
        Me.btnEsci.Name = "btnEsci"
        Me.btnEsci.Size = New System.Drawing.Size(75, 24)
        Me.btnEsci.TabIndex = 12
        Me.btnEsci.Text = "Esci"
        Me.btnEsci.UseVisualStyleBackColor = True
        '
        'frmUpdater
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 190)
        Me.Controls.Add(Me.btnEsci)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblProg)
        Me.Controls.Add(Me.pbar)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnAggiorna)
        Me.Controls.Add(Me.lblNotifica)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUpdater"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmUpdater"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAggiorna As System.Windows.Forms.Button
    Friend WithEvents lblNotifica As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblProg As System.Windows.Forms.Label
    Friend WithEvents pbar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnEsci As System.Windows.Forms.Button
End Class
