<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FLogin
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

    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents TxtUser As System.Windows.Forms.TextBox

    Friend WithEvents BtnOnLine As System.Windows.Forms.Button
    Friend WithEvents BtnOffLine As System.Windows.Forms.Button
    'Richiesto da Progettazione Windows Form
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TxtUser = New System.Windows.Forms.TextBox
        Me.BtnOnLine = New System.Windows.Forms.Button
        Me.BtnOffLine = New System.Windows.Forms.Button
        Me.LblStatoConnSock = New System.Windows.Forms.Label
        Me.LblAvanzAvvio = New System.Windows.Forms.Label
        Me.LblLink = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ChkRicordaUserId = New System.Windows.Forms.CheckBox
        Me.LblIntestLicenza = New System.Windows.Forms.Label
        Me.LblCodUtente = New System.Windows.Forms.Label
        Me.LblRelease = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LblTpoLic = New System.Windows.Forms.Label
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.LblBuild = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.LblGGManc = New System.Windows.Forms.Label
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtUser
        '
        Me.TxtUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtUser.Location = New System.Drawing.Point(271, 174)
        Me.TxtUser.Name = "TxtUser"
        Me.TxtUser.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtUser.Size = New System.Drawing.Size(94, 22)
        Me.TxtUser.TabIndex = 1
        '
        'BtnOnLine
        '
        Me.BtnOnLine.Location = New System.Drawing.Point(329, 218)
        Me.BtnOnLine.Name = "BtnOnLine"
        Me.BtnOnLine.Size = New System.Drawing.Size(112, 23)
        Me.BtnOnLine.TabIndex = 4
        Me.BtnOnLine.Text = "&OnLine"
        '
        'BtnOffLine
        '
        Me.BtnOffLine.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOffLine.Location = New System.Drawing.Point(203, 218)
        Me.BtnOffLine.Name = "BtnOffLine"
        Me.BtnOffLine.Size = New System.Drawing.Size(112, 23)
        Me.BtnOffLine.TabIndex = 5
        Me.BtnOffLine.Text = "&OffLine"
        '
        'LblStatoConnSock
        '
        Me.LblStatoConnSock.AutoSize = True
        Me.LblStatoConnSock.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStatoConnSock.Location = New System.Drawing.Point(337, 146)
        Me.LblStatoConnSock.Name = "LblStatoConnSock"
        Me.LblStatoConnSock.Size = New System.Drawing.Size(123, 13)
        Me.LblStatoConnSock.TabIndex = 6
        Me.LblStatoConnSock.Text = "...................          "
        '
        'LblAvanzAvvio
        '
        Me.LblAvanzAvvio.AutoSize = True
        Me.LblAvanzAvvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvanzAvvio.Location = New System.Drawing.Point(10, 250)
        Me.LblAvanzAvvio.Name = "LblAvanzAvvio"
        Me.LblAvanzAvvio.Size = New System.Drawing.Size(45, 13)
        Me.LblAvanzAvvio.TabIndex = 7
        Me.LblAvanzAvvio.Text = "Label1"
        '
        'LblLink
        '
        Me.LblLink.AutoSize = True
        Me.LblLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLink.LinkColor = System.Drawing.Color.RoyalBlue
        Me.LblLink.Location = New System.Drawing.Point(197, 9)
        Me.LblLink.Name = "LblLink"
        Me.LblLink.Size = New System.Drawing.Size(179, 15)
        Me.LblLink.TabIndex = 8
        Me.LblLink.TabStop = True
        Me.LblLink.Text = "www.product-site.example"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(203, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Licenza in uso a : "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(206, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Codice Utente : "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(361, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Rel. : "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(206, 146)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Stato Connessione : "
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 266)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(432, 17)
        Me.ProgressBar1.TabIndex = 13
        '
        'ChkRicordaUserId
        '
        Me.ChkRicordaUserId.AutoSize = True
        Me.ChkRicordaUserId.Location = New System.Drawing.Point(371, 175)
        Me.ChkRicordaUserId.Name = "ChkRicordaUserId"
        Me.ChkRicordaUserId.Size = New System.Drawing.Size(73, 17)
        Me.ChkRicordaUserId.TabIndex = 14
        Me.ChkRicordaUserId.Text = "Ricordami"
        Me.ChkRicordaUserId.UseVisualStyleBackColor = True
        '
        'LblIntestLicenza
        '
        Me.LblIntestLicenza.AutoSize = True
        Me.LblIntestLicenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblIntestLicenza.Location = New System.Drawing.Point(326, 53)
        Me.LblIntestLicenza.Name = "LblIntestLicenza"
        Me.LblIntestLicenza.Size = New System.Drawing.Size(155, 13)
        Me.LblIntestLicenza.TabIndex = 15
        Me.LblIntestLicenza.Text = ".............................        "
        '
        'LblCodUtente
        '
        Me.LblCodUtente.AutoSize = True
        Me.LblCodUtente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCodUtente.Location = New System.Drawing.Point(312, 84)
        Me.LblCodUtente.Name = "LblCodUtente"
        Me.LblCodUtente.Size = New System.Drawing.Size(43, 13)
        Me.LblCodUtente.TabIndex = 16
        Me.LblCodUtente.Text = "........."
        '
        'LblRelease
        '
        Me.LblRelease.AutoSize = True
        Me.LblRelease.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRelease.Location = New System.Drawing.Point(405, 84)
        Me.LblRelease.Name = "LblRelease"
        Me.LblRelease.Size = New System.Drawing.Size(39, 13)
        Me.LblRelease.TabIndex = 17
        Me.LblRelease.Text = "........"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(206, 179)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "User Id : "
        '
        'LblTpoLic
        '
        Me.LblTpoLic.AutoSize = True
        Me.LblTpoLic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTpoLic.Location = New System.Drawing.Point(390, 9)
        Me.LblTpoLic.Name = "LblTpoLic"
        Me.LblTpoLic.Size = New System.Drawing.Size(55, 13)
        Me.LblTpoLic.TabIndex = 19
        Me.LblTpoLic.Text = "......      "
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Image = My.Resources.Resources.X_Login
        Me.LogoPictureBox.Location = New System.Drawing.Point(0, -18)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(191, 249)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LogoPictureBox.TabIndex = 0
        Me.LogoPictureBox.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(206, 179)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(0, 13)
        Me.Label6.TabIndex = 20
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label7.Location = New System.Drawing.Point(9, 215)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(183, 24)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Cycles Navigator 3"
        '
        'LblBuild
        '
        Me.LblBuild.AutoSize = True
        Me.LblBuild.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBuild.ForeColor = System.Drawing.Color.Red
        Me.LblBuild.Location = New System.Drawing.Point(205, 33)
        Me.LblBuild.Name = "LblBuild"
        Me.LblBuild.Size = New System.Drawing.Size(174, 16)
        Me.LblBuild.TabIndex = 22
        Me.LblBuild.Text = "OKKIO PORTA SERVER"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(206, 115)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(192, 13)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "Giorni Mancanti alla Scadenza  :"
        '
        'LblGGManc
        '
        Me.LblGGManc.AutoSize = True
        Me.LblGGManc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGGManc.Location = New System.Drawing.Point(405, 115)
        Me.LblGGManc.Name = "LblGGManc"
        Me.LblGGManc.Size = New System.Drawing.Size(43, 13)
        Me.LblGGManc.TabIndex = 24
        Me.LblGGManc.Text = "....     "
        '
        'FLogin
        '
        Me.AcceptButton = Me.BtnOnLine
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnOffLine
        Me.ClientSize = New System.Drawing.Size(464, 295)
        Me.Controls.Add(Me.LblGGManc)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.LblBuild)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LblTpoLic)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LblRelease)
        Me.Controls.Add(Me.LblCodUtente)
        Me.Controls.Add(Me.LblIntestLicenza)
        Me.Controls.Add(Me.ChkRicordaUserId)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblLink)
        Me.Controls.Add(Me.LblAvanzAvvio)
        Me.Controls.Add(Me.LblStatoConnSock)
        Me.Controls.Add(Me.BtnOffLine)
        Me.Controls.Add(Me.BtnOnLine)
        Me.Controls.Add(Me.TxtUser)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FLogin"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Cycles Navigator 3"
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblStatoConnSock As System.Windows.Forms.Label
    Friend WithEvents LblAvanzAvvio As System.Windows.Forms.Label
    Friend WithEvents LblLink As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ChkRicordaUserId As System.Windows.Forms.CheckBox
    Friend WithEvents LblIntestLicenza As System.Windows.Forms.Label
    Friend WithEvents LblCodUtente As System.Windows.Forms.Label
    Friend WithEvents LblRelease As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LblTpoLic As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LblBuild As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LblGGManc As System.Windows.Forms.Label
End Class
