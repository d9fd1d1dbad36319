<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRealTime
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GrigliaQuote = New System.Windows.Forms.DataGridView()
        CType(Me.GrigliaQuote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrigliaQuote
        '
        Me.GrigliaQuote.AllowUserToAddRows = False
        Me.GrigliaQuote.AllowUserToDeleteRows = False
        Me.GrigliaQuote.ColumnCount = 4
        Me.GrigliaQuote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrigliaQuote.Name = "GrigliaQuote"
        Me.GrigliaQuote.ReadOnly = True
        Me.GrigliaQuote.RowHeadersVisible = False
        Me.GrigliaQuote.TabIndex = 0
        '
        'FRealTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 200)
        Me.Controls.Add(Me.GrigliaQuote)
        Me.Name = "FRealTime"
        Me.Text = "  Quotazioni Sottostanti"
        CType(Me.GrigliaQuote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrigliaQuote As System.Windows.Forms.DataGridView
End Class
