<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FStorico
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FStorico))
        Me.MsfStor = New AxMSFlexGridLib.AxMSFlexGrid()
        Me.CmbStorSot = New System.Windows.Forms.ComboBox()
        Me.CmbStorTF = New System.Windows.Forms.ComboBox()
        CType(Me.MsfStor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MsfStor
        '
        Me.MsfStor.Location = New System.Drawing.Point(12, 49)
        Me.MsfStor.Name = "MsfStor"
        Me.MsfStor.OcxState = CType(resources.GetObject("MsfStor.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MsfStor.Size = New System.Drawing.Size(351, 310)
        Me.MsfStor.TabIndex = 3
        '
        'CmbStorSot
        '
        Me.CmbStorSot.FormattingEnabled = True
        Me.CmbStorSot.Location = New System.Drawing.Point(12, 12)
        Me.CmbStorSot.Name = "CmbStorSot"
        Me.CmbStorSot.Size = New System.Drawing.Size(169, 21)
        Me.CmbStorSot.TabIndex = 4
        '
        'CmbStorTF
        '
        Me.CmbStorTF.FormattingEnabled = True
        Me.CmbStorTF.Location = New System.Drawing.Point(245, 12)
        Me.CmbStorTF.Name = "CmbStorTF"
        Me.CmbStorTF.Size = New System.Drawing.Size(114, 21)
        Me.CmbStorTF.TabIndex = 5
        '
        'FStorico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(371, 366)
        Me.Controls.Add(Me.CmbStorTF)
        Me.Controls.Add(Me.CmbStorSot)
        Me.Controls.Add(Me.MsfStor)
        Me.Name = "FStorico"
        Me.Text = "  Storico Sottostante"
        CType(Me.MsfStor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MsfStor As AxMSFlexGridLib.AxMSFlexGrid
    Friend WithEvents CmbStorSot As System.Windows.Forms.ComboBox
    Friend WithEvents CmbStorTF As System.Windows.Forms.ComboBox
End Class
