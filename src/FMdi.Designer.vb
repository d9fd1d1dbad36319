<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMdi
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FMdi))
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtn1 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn2 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn3 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn4 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn5 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn6 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn7 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn8 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn9 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn10 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn11 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn12 = New System.Windows.Forms.ToolStripButton()
        Me.TSLblSpazi1 = New System.Windows.Forms.ToolStripLabel()
        Me.TSCmbSott = New System.Windows.Forms.ToolStripComboBox()
        Me.TSLblSpazi2 = New System.Windows.Forms.ToolStripLabel()
        Me.TSBtnQuotazioni = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblDataOraSock = New System.Windows.Forms.Label()
        Me.PBarSock = New System.Windows.Forms.ProgressBar()
        Me.TmrQuoteSott = New System.Windows.Forms.Timer(Me.components)
        Me.TmrSocket = New System.Windows.Forms.Timer(Me.components)
        Me.TmrDataOra = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.TSBtn13 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn14 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn15 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn16 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn17 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn18 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn19 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn20 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn21 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn22 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn23 = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn24 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.TSBtnStorico = New System.Windows.Forms.ToolStripButton()
        Me.TSServizi = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnColore = New System.Windows.Forms.ToolStripButton()
        Me.TsdDispForm1 = New System.Windows.Forms.ToolStripButton()
        Me.TsdDispForm2 = New System.Windows.Forms.ToolStripButton()
        Me.TsdDispForm3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtn1, Me.TSBtn2, Me.TSBtn3, Me.TSBtn4, Me.TSBtn5, Me.TSBtn6, Me.TSBtn7, Me.TSBtn8, Me.TSBtn9, Me.TSBtn10, Me.TSBtn11, Me.TSBtn12, Me.TSLblSpazi1, Me.TSCmbSott, Me.TSLblSpazi2, Me.TSBtnQuotazioni, Me.ToolStripLabel1, Me.ToolStripLabel2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1536, 28)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "qqqqqqqq"
        '
        'TSBtn1
        '
        Me.TSBtn1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn1.Image = CType(resources.GetObject("TSBtn1.Image"), System.Drawing.Image)
        Me.TSBtn1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn1.Name = "TSBtn1"
        Me.TSBtn1.Size = New System.Drawing.Size(59, 25)
        Me.TSBtn1.Text = "Battl. 1"
        '
        'TSBtn2
        '
        Me.TSBtn2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn2.Image = CType(resources.GetObject("TSBtn2.Image"), System.Drawing.Image)
        Me.TSBtn2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn2.Name = "TSBtn2"
        Me.TSBtn2.Size = New System.Drawing.Size(59, 25)
        Me.TSBtn2.Text = "Battl. 2"
        '
        'TSBtn3
        '
        Me.TSBtn3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn3.Image = CType(resources.GetObject("TSBtn3.Image"), System.Drawing.Image)
        Me.TSBtn3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn3.Name = "TSBtn3"
        Me.TSBtn3.Size = New System.Drawing.Size(59, 25)
        Me.TSBtn3.Text = "Battl. 3"
        '
        'TSBtn4
        '
        Me.TSBtn4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn4.Image = CType(resources.GetObject("TSBtn4.Image"), System.Drawing.Image)
        Me.TSBtn4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn4.Name = "TSBtn4"
        Me.TSBtn4.Size = New System.Drawing.Size(59, 25)
        Me.TSBtn4.Text = "Battl. 4"
        '
        'TSBtn5
        '
        Me.TSBtn5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn5.Image = CType(resources.GetObject("TSBtn5.Image"), System.Drawing.Image)
        Me.TSBtn5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn5.Name = "TSBtn5"
        Me.TSBtn5.Size = New System.Drawing.Size(59, 25)
        Me.TSBtn5.Text = "Battl. 5"
        '
        'TSBtn6
        '
        Me.TSBtn6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn6.Image = CType(resources.GetObject("TSBtn6.Image"), System.Drawing.Image)
        Me.TSBtn6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn6.Name = "TSBtn6"
        Me.TSBtn6.Size = New System.Drawing.Size(59, 25)
        Me.TSBtn6.Text = "Battl. 6"
        '
        'TSBtn7
        '
        Me.TSBtn7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn7.Image = CType(resources.GetObject("TSBtn7.Image"), System.Drawing.Image)
        Me.TSBtn7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn7.Name = "TSBtn7"
        Me.TSBtn7.Size = New System.Drawing.Size(59, 25)
        Me.TSBtn7.Text = "Battl. 7"
        '
        'TSBtn8
        '
        Me.TSBtn8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn8.Image = CType(resources.GetObject("TSBtn8.Image"), System.Drawing.Image)
        Me.TSBtn8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn8.Name = "TSBtn8"
        Me.TSBtn8.Size = New System.Drawing.Size(59, 25)
        Me.TSBtn8.Text = "Battl. 8"
        '
        'TSBtn9
        '
        Me.TSBtn9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn9.Image = CType(resources.GetObject("TSBtn9.Image"), System.Drawing.Image)
        Me.TSBtn9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn9.Name = "TSBtn9"
        Me.TSBtn9.Size = New System.Drawing.Size(59, 25)
        Me.TSBtn9.Text = "Battl. 9"
        '
        'TSBtn10
        '
        Me.TSBtn10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn10.Image = CType(resources.GetObject("TSBtn10.Image"), System.Drawing.Image)
        Me.TSBtn10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn10.Name = "TSBtn10"
        Me.TSBtn10.Size = New System.Drawing.Size(67, 25)
        Me.TSBtn10.Text = "Battl. 10"
        '
        'TSBtn11
        '
        Me.TSBtn11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn11.Image = CType(resources.GetObject("TSBtn11.Image"), System.Drawing.Image)
        Me.TSBtn11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn11.Name = "TSBtn11"
        Me.TSBtn11.Size = New System.Drawing.Size(67, 25)
        Me.TSBtn11.Text = "Battl. 11"
        '
        'TSBtn12
        '
        Me.TSBtn12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn12.Image = CType(resources.GetObject("TSBtn12.Image"), System.Drawing.Image)
        Me.TSBtn12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn12.Name = "TSBtn12"
        Me.TSBtn12.Size = New System.Drawing.Size(67, 25)
        Me.TSBtn12.Text = "Battl. 12"
        '
        'TSLblSpazi1
        '
        Me.TSLblSpazi1.AutoSize = False
        Me.TSLblSpazi1.Name = "TSLblSpazi1"
        Me.TSLblSpazi1.Size = New System.Drawing.Size(15, 22)
        Me.TSLblSpazi1.Text = "               "
        '
        'TSCmbSott
        '
        Me.TSCmbSott.AutoSize = False
        Me.TSCmbSott.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSCmbSott.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TSCmbSott.Name = "TSCmbSott"
        Me.TSCmbSott.Size = New System.Drawing.Size(119, 28)
        '
        'TSLblSpazi2
        '
        Me.TSLblSpazi2.AutoSize = False
        Me.TSLblSpazi2.Name = "TSLblSpazi2"
        Me.TSLblSpazi2.Size = New System.Drawing.Size(15, 22)
        Me.TSLblSpazi2.Text = "               "
        '
        'TSBtnQuotazioni
        '
        Me.TSBtnQuotazioni.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtnQuotazioni.Image = CType(resources.GetObject("TSBtnQuotazioni.Image"), System.Drawing.Image)
        Me.TSBtnQuotazioni.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnQuotazioni.Name = "TSBtnQuotazioni"
        Me.TSBtnQuotazioni.Size = New System.Drawing.Size(98, 25)
        Me.TSBtnQuotazioni.Text = "Quotaz. Sott."
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(113, 25)
        Me.ToolStripLabel1.Text = "ToolStripLabel1"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(113, 25)
        Me.ToolStripLabel2.Text = "ToolStripLabel2"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 814)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1536, 25)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(69, 20)
        Me.ToolStripStatusLabel2.Text = "               "
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(195, 20)
        Me.ToolStripStatusLabel1.Text = "www.tradingportal.example"
        '
        'LblDataOraSock
        '
        Me.LblDataOraSock.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDataOraSock.AutoSize = True
        Me.LblDataOraSock.Location = New System.Drawing.Point(1280, 817)
        Me.LblDataOraSock.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblDataOraSock.Name = "LblDataOraSock"
        Me.LblDataOraSock.Size = New System.Drawing.Size(140, 17)
        Me.LblDataOraSock.TabIndex = 5
        Me.LblDataOraSock.Text = "22/12/2012 23:59:59"
        '
        'PBarSock
        '
        Me.PBarSock.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBarSock.Location = New System.Drawing.Point(1439, 818)
        Me.PBarSock.Margin = New System.Windows.Forms.Padding(4)
        Me.PBarSock.Name = "PBarSock"
        Me.PBarSock.Size = New System.Drawing.Size(69, 15)
        Me.PBarSock.TabIndex = 6
        '
        'TmrQuoteSott
        '
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtn13, Me.TSBtn14, Me.TSBtn15, Me.TSBtn16, Me.TSBtn17, Me.TSBtn18, Me.TSBtn19, Me.TSBtn20, Me.TSBtn21, Me.TSBtn22, Me.TSBtn23, Me.TSBtn24, Me.ToolStripLabel3, Me.ToolStripLabel4, Me.TSBtnStorico, Me.TSServizi, Me.TSBtnColore, Me.TsdDispForm1, Me.TsdDispForm2, Me.TsdDispForm3})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 28)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1536, 27)
        Me.ToolStrip2.TabIndex = 8
        Me.ToolStrip2.Text = "qqqqqqqq"
        '
        'TSBtn13
        '
        Me.TSBtn13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn13.Image = CType(resources.GetObject("TSBtn13.Image"), System.Drawing.Image)
        Me.TSBtn13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn13.Name = "TSBtn13"
        Me.TSBtn13.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn13.Text = "Battl. 13"
        Me.TSBtn13.ToolTipText = "Battl. 13"
        '
        'TSBtn14
        '
        Me.TSBtn14.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn14.Image = CType(resources.GetObject("TSBtn14.Image"), System.Drawing.Image)
        Me.TSBtn14.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn14.Name = "TSBtn14"
        Me.TSBtn14.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn14.Text = "Battl. 14"
        Me.TSBtn14.ToolTipText = "Battl. 14"
        '
        'TSBtn15
        '
        Me.TSBtn15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn15.Image = CType(resources.GetObject("TSBtn15.Image"), System.Drawing.Image)
        Me.TSBtn15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn15.Name = "TSBtn15"
        Me.TSBtn15.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn15.Text = "Battl. 15"
        Me.TSBtn15.ToolTipText = "Battl. 15"
        '
        'TSBtn16
        '
        Me.TSBtn16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn16.Image = CType(resources.GetObject("TSBtn16.Image"), System.Drawing.Image)
        Me.TSBtn16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn16.Name = "TSBtn16"
        Me.TSBtn16.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn16.Text = "Battl. 16"
        Me.TSBtn16.ToolTipText = "Battl. 16"
        '
        'TSBtn17
        '
        Me.TSBtn17.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn17.Image = CType(resources.GetObject("TSBtn17.Image"), System.Drawing.Image)
        Me.TSBtn17.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn17.Name = "TSBtn17"
        Me.TSBtn17.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn17.Text = "Battl. 17"
        Me.TSBtn17.ToolTipText = "Battl. 17"
        '
        'TSBtn18
        '
        Me.TSBtn18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn18.Image = CType(resources.GetObject("TSBtn18.Image"), System.Drawing.Image)
        Me.TSBtn18.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn18.Name = "TSBtn18"
        Me.TSBtn18.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn18.Text = "Battl. 18"
        Me.TSBtn18.ToolTipText = "Battl. 18"
        '
        'TSBtn19
        '
        Me.TSBtn19.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn19.Image = CType(resources.GetObject("TSBtn19.Image"), System.Drawing.Image)
        Me.TSBtn19.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn19.Name = "TSBtn19"
        Me.TSBtn19.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn19.Text = "Battl. 19"
        Me.TSBtn19.ToolTipText = "Battl. 19"
        '
        'TSBtn20
        '
        Me.TSBtn20.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn20.Image = CType(resources.GetObject("TSBtn20.Image"), System.Drawing.Image)
        Me.TSBtn20.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn20.Name = "TSBtn20"
        Me.TSBtn20.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn20.Text = "Battl. 20"
        Me.TSBtn20.ToolTipText = "Battl. 20"
        '
        'TSBtn21
        '
        Me.TSBtn21.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn21.Image = CType(resources.GetObject("TSBtn21.Image"), System.Drawing.Image)
        Me.TSBtn21.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn21.Name = "TSBtn21"
        Me.TSBtn21.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn21.Text = "Battl. 21"
        Me.TSBtn21.ToolTipText = "Battl. 21"
        '
        'TSBtn22
        '
        Me.TSBtn22.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn22.Image = CType(resources.GetObject("TSBtn22.Image"), System.Drawing.Image)
        Me.TSBtn22.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn22.Name = "TSBtn22"
        Me.TSBtn22.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn22.Text = "Battl. 22"
        Me.TSBtn22.ToolTipText = "Battl. 22"
        '
        'TSBtn23
        '
        Me.TSBtn23.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn23.Image = CType(resources.GetObject("TSBtn23.Image"), System.Drawing.Image)
        Me.TSBtn23.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn23.Name = "TSBtn23"
        Me.TSBtn23.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn23.Text = "Battl. 23"
        Me.TSBtn23.ToolTipText = "Battl. 23"
        '
        'TSBtn24
        '
        Me.TSBtn24.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtn24.Image = CType(resources.GetObject("TSBtn24.Image"), System.Drawing.Image)
        Me.TSBtn24.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn24.Name = "TSBtn24"
        Me.TSBtn24.Size = New System.Drawing.Size(67, 24)
        Me.TSBtn24.Text = "Battl. 24"
        Me.TSBtn24.ToolTipText = "Battl. 24"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.AutoSize = False
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(15, 22)
        Me.ToolStripLabel3.Text = "               "
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.AutoSize = False
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(15, 22)
        Me.ToolStripLabel4.Text = "               "
        '
        'TSBtnStorico
        '
        Me.TSBtnStorico.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtnStorico.Image = CType(resources.GetObject("TSBtnStorico.Image"), System.Drawing.Image)
        Me.TSBtnStorico.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnStorico.Name = "TSBtnStorico"
        Me.TSBtnStorico.Size = New System.Drawing.Size(60, 24)
        Me.TSBtnStorico.Text = "Storico"
        '
        'TSServizi
        '
        Me.TSServizi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSServizi.Image = CType(resources.GetObject("TSServizi.Image"), System.Drawing.Image)
        Me.TSServizi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSServizi.Name = "TSServizi"
        Me.TSServizi.Size = New System.Drawing.Size(56, 24)
        Me.TSServizi.Text = "Servizi"
        '
        'TSBtnColore
        '
        Me.TSBtnColore.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtnColore.Image = CType(resources.GetObject("TSBtnColore.Image"), System.Drawing.Image)
        Me.TSBtnColore.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnColore.Name = "TSBtnColore"
        Me.TSBtnColore.Size = New System.Drawing.Size(57, 24)
        Me.TSBtnColore.Text = "Colore"
        '
        'TsdDispForm1
        '
        Me.TsdDispForm1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsdDispForm1.Image = My.Resources.Resources.Disponi1
        Me.TsdDispForm1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsdDispForm1.Name = "TsdDispForm1"
        Me.TsdDispForm1.Size = New System.Drawing.Size(23, 24)
        Me.TsdDispForm1.Text = "ToolStripButton1"
        '
        'TsdDispForm2
        '
        Me.TsdDispForm2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsdDispForm2.Image = My.Resources.Resources.Disponi2
        Me.TsdDispForm2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsdDispForm2.Name = "TsdDispForm2"
        Me.TsdDispForm2.Size = New System.Drawing.Size(23, 24)
        Me.TsdDispForm2.Text = "ToolStripButton1"
        '
        'TsdDispForm3
        '
        Me.TsdDispForm3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsdDispForm3.Image = My.Resources.Resources.Disponi3
        Me.TsdDispForm3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsdDispForm3.Name = "TsdDispForm3"
        Me.TsdDispForm3.Size = New System.Drawing.Size(23, 24)
        Me.TsdDispForm3.Text = "ToolStripButton2"
        '
        'FMdi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1536, 839)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.PBarSock)
        Me.Controls.Add(Me.LblDataOraSock)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FMdi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents LblDataOraSock As System.Windows.Forms.Label
    Friend WithEvents PBarSock As System.Windows.Forms.ProgressBar
    Friend WithEvents TSBtn1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSLblSpazi1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TSBtnQuotazioni As System.Windows.Forms.ToolStripButton
    Friend WithEvents TmrQuoteSott As System.Windows.Forms.Timer
    Friend WithEvents TmrSocket As System.Windows.Forms.Timer
    Friend WithEvents TmrDataOra As System.Windows.Forms.Timer
    Friend WithEvents TSCmbSott As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TSBtn11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSLblSpazi2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtn13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn20 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn21 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn22 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn23 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtn24 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSBtnStorico As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSServizi As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnColore As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsdDispForm1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsdDispForm2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsdDispForm3 As System.Windows.Forms.ToolStripButton

End Class
