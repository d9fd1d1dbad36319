Partial Class FBattl
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FBattl))
        Me.HScGraf = New System.Windows.Forms.HScrollBar()
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.LblTermineAlCiclo = New System.Windows.Forms.Label()
        Me.LblDataCicloInizDa = New System.Windows.Forms.Label()
        Me.LblDataFineCiclo = New System.Windows.Forms.Label()
        Me.LblDataInizCiclo = New System.Windows.Forms.Label()
        Me.VScGraf = New System.Windows.Forms.VScrollBar()
        Me.LblCoord = New System.Windows.Forms.Label()
        Me.PanGraf = New System.Windows.Forms.Panel()
        Me.GrafBattl = New AxecGraphOcx.AxecGraph()
        Me.PanLinea = New System.Windows.Forms.Panel()
        Me.BtnLineaCanc = New System.Windows.Forms.Button()
        Me.BtnLineaCol = New System.Windows.Forms.Button()
        Me.BtnLineaDis = New System.Windows.Forms.Button()
        Me.BtnLinea = New System.Windows.Forms.Button()
        Me.PanDist = New System.Windows.Forms.Panel()
        Me.BtnDistCanc = New System.Windows.Forms.Button()
        Me.BtnDistDis = New System.Windows.Forms.Button()
        Me.BtnDistCol = New System.Windows.Forms.Button()
        Me.BtnDist = New System.Windows.Forms.Button()
        Me.PanAbc = New System.Windows.Forms.Panel()
        Me.BtnAbcDis = New System.Windows.Forms.Button()
        Me.BtnAbcCanc = New System.Windows.Forms.Button()
        Me.BtnAbcCol = New System.Windows.Forms.Button()
        Me.BtnAbc = New System.Windows.Forms.Button()
        Me.PanFibon = New System.Windows.Forms.Panel()
        Me.BtnFibonCanc = New System.Windows.Forms.Button()
        Me.BtnFibonDis = New System.Windows.Forms.Button()
        Me.BtnFibon = New System.Windows.Forms.Button()
        Me.BtnFibonCol = New System.Windows.Forms.Button()
        Me.PanScritta = New System.Windows.Forms.Panel()
        Me.BtnScriveGrafico = New System.Windows.Forms.Button()
        Me.TxtScriveGrafico = New System.Windows.Forms.TextBox()
        Me.BtnClosePanScritta = New System.Windows.Forms.Button()
        Me.PanBtn1 = New System.Windows.Forms.Panel()
        Me.BtnComandi = New System.Windows.Forms.Button()
        Me.BtnFoto = New System.Windows.Forms.Button()
        Me.BtnColBattl = New System.Windows.Forms.Button()
        Me.BtnStor = New System.Windows.Forms.Button()
        Me.BtnPunt = New System.Windows.Forms.Button()
        Me.LblCorrelaz = New System.Windows.Forms.Label()
        Me.CmbSotBtn = New System.Windows.Forms.Button()
        Me.CmbSotLabel = New System.Windows.Forms.Label()
        Me.ChkIndicAdatt = New System.Windows.Forms.CheckBox()
        Me.PanTrkCompSot = New System.Windows.Forms.Panel()
        Me.TrkCompSot = New System.Windows.Forms.TrackBar()
        Me.PanTrkExtDur = New System.Windows.Forms.Panel()
        Me.TrkExtDur = New System.Windows.Forms.TrackBar()
        Me.TxtProp = New System.Windows.Forms.TextBox()
        Me.TxtDur = New System.Windows.Forms.TextBox()
        Me.TxtTend = New System.Windows.Forms.TextBox()
        Me.CmbSotPanel = New System.Windows.Forms.Panel()
        Me.CmbSotListBox = New System.Windows.Forms.ListBox()
        Me.CmbTracyBtn = New System.Windows.Forms.Button()
        Me.CmbTracyListBox = New System.Windows.Forms.ListBox()
        Me.CmbTracyPanel = New System.Windows.Forms.Panel()
        Me.CmbTracyLabel = New System.Windows.Forms.Label()
        Me.CmbTempiBtn = New System.Windows.Forms.Button()
        Me.CmbTempiListBox = New System.Windows.Forms.ListBox()
        Me.CmbTempiPanel = New System.Windows.Forms.Panel()
        Me.CmbTempiLabel = New System.Windows.Forms.Label()
        Me.CmbSottocicliBtn = New System.Windows.Forms.Button()
        Me.CmbSottocicliListBox = New System.Windows.Forms.ListBox()
        Me.CmbSottocicliPanel = New System.Windows.Forms.Panel()
        Me.CmbSottocicliLabel = New System.Windows.Forms.Label()
        Me.CmbInd1Btn = New System.Windows.Forms.Button()
        Me.CmbInd1Panel = New System.Windows.Forms.Panel()
        Me.CmbInd1CheckList = New System.Windows.Forms.CheckedListBox()
        Me.CmbInd1Label = New System.Windows.Forms.Label()
        Me.CmbInd2Btn = New System.Windows.Forms.Button()
        Me.CmbInd2Panel = New System.Windows.Forms.Panel()
        Me.CmbInd2CheckList = New System.Windows.Forms.CheckedListBox()
        Me.CmbInd2Label = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.LblLedAgg = New System.Windows.Forms.Label()
        Me.LblDescCorrelaz = New System.Windows.Forms.Label()
        Me.LblElaborazione = New System.Windows.Forms.Label()
        Me.PanBtn2 = New System.Windows.Forms.Panel()
        Me.BtnCancBattl = New System.Windows.Forms.Button()
        Me.BtnCancDisegni = New System.Windows.Forms.Button()
        Me.BtnLibero4 = New System.Windows.Forms.Button()
        Me.BtnMaxResize = New System.Windows.Forms.Button()
        Me.BtnGiorni = New System.Windows.Forms.Button()
        Me.PanCancDisegni = New System.Windows.Forms.Panel()
        Me.DataGridFibon = New System.Windows.Forms.DataGridView()
        Me.DataGridAbc = New System.Windows.Forms.DataGridView()
        Me.DataGridDist = New System.Windows.Forms.DataGridView()
        Me.DataGridLinee = New System.Windows.Forms.DataGridView()
        Me.BtnPanCancDisClose = New System.Windows.Forms.Button()
        Me.PanImpExp = New System.Windows.Forms.Panel()
        Me.BtnImpExp = New System.Windows.Forms.Button()
        Me.BtnImp = New System.Windows.Forms.Button()
        Me.BtnExp = New System.Windows.Forms.Button()
        Me.BtnPropP = New System.Windows.Forms.Button()
        Me.BtnPropM = New System.Windows.Forms.Button()
        Me.BtnDurP2 = New System.Windows.Forms.Button()
        Me.BtnDurP1 = New System.Windows.Forms.Button()
        Me.BtnDurM2 = New System.Windows.Forms.Button()
        Me.BtnDurM1 = New System.Windows.Forms.Button()
        Me.BtnTendP = New System.Windows.Forms.Button()
        Me.BtnTendM = New System.Windows.Forms.Button()
        Me.PicFotoGraf = New System.Windows.Forms.PictureBox()
        Me.PanGraf.SuspendLayout()
        CType(Me.GrafBattl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanLinea.SuspendLayout()
        Me.PanDist.SuspendLayout()
        Me.PanAbc.SuspendLayout()
        Me.PanFibon.SuspendLayout()
        Me.PanScritta.SuspendLayout()
        Me.PanBtn1.SuspendLayout()
        Me.PanTrkCompSot.SuspendLayout()
        CType(Me.TrkCompSot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanTrkExtDur.SuspendLayout()
        CType(Me.TrkExtDur, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CmbSotPanel.SuspendLayout()
        Me.CmbTracyPanel.SuspendLayout()
        Me.CmbTempiPanel.SuspendLayout()
        Me.CmbSottocicliPanel.SuspendLayout()
        Me.CmbInd1Panel.SuspendLayout()
        Me.CmbInd2Panel.SuspendLayout()
        Me.PanBtn2.SuspendLayout()
        Me.PanCancDisegni.SuspendLayout()
        CType(Me.DataGridFibon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridAbc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridDist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridLinee, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanImpExp.SuspendLayout()
        CType(Me.PicFotoGraf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HScGraf
        '
        Me.HScGraf.Location = New System.Drawing.Point(29, 308)
        Me.HScGraf.Name = "HScGraf"
        Me.HScGraf.Size = New System.Drawing.Size(161, 16)
        Me.HScGraf.TabIndex = 3
        '
        'LblTermineAlCiclo
        '
        Me.LblTermineAlCiclo.AutoSize = True
        Me.LblTermineAlCiclo.Location = New System.Drawing.Point(284, 422)
        Me.LblTermineAlCiclo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblTermineAlCiclo.Name = "LblTermineAlCiclo"
        Me.LblTermineAlCiclo.Size = New System.Drawing.Size(208, 17)
        Me.LblTermineAlCiclo.TabIndex = 28
        Me.LblTermineAlCiclo.Text = "Termine al Ciclo: 110g 13h 15m"
        '
        'LblDataCicloInizDa
        '
        Me.LblDataCicloInizDa.AutoSize = True
        Me.LblDataCicloInizDa.Location = New System.Drawing.Point(281, 352)
        Me.LblDataCicloInizDa.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblDataCicloInizDa.Name = "LblDataCicloInizDa"
        Me.LblDataCicloInizDa.Size = New System.Drawing.Size(205, 17)
        Me.LblDataCicloInizDa.TabIndex = 27
        Me.LblDataCicloInizDa.Text = "Ciclo Iniziato da: 110g 13h 15m"
        '
        'LblDataFineCiclo
        '
        Me.LblDataFineCiclo.AutoSize = True
        Me.LblDataFineCiclo.Location = New System.Drawing.Point(284, 385)
        Me.LblDataFineCiclo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblDataFineCiclo.Name = "LblDataFineCiclo"
        Me.LblDataFineCiclo.Size = New System.Drawing.Size(211, 17)
        Me.LblDataFineCiclo.TabIndex = 26
        Me.LblDataFineCiclo.Text = "Data Fine Ciclo: 12/12/12  09:01"
        '
        'LblDataInizCiclo
        '
        Me.LblDataInizCiclo.AutoSize = True
        Me.LblDataInizCiclo.Location = New System.Drawing.Point(276, 321)
        Me.LblDataInizCiclo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblDataInizCiclo.Name = "LblDataInizCiclo"
        Me.LblDataInizCiclo.Size = New System.Drawing.Size(216, 17)
        Me.LblDataInizCiclo.TabIndex = 25
        Me.LblDataInizCiclo.Text = "Data Inizio Ciclo: 12/12/12  09:01"
        '
        'VScGraf
        '
        Me.VScGraf.Location = New System.Drawing.Point(231, 318)
        Me.VScGraf.Name = "VScGraf"
        Me.VScGraf.Size = New System.Drawing.Size(16, 149)
        Me.VScGraf.TabIndex = 29
        '
        'LblCoord
        '
        Me.LblCoord.AutoSize = True
        Me.LblCoord.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCoord.Location = New System.Drawing.Point(292, 450)
        Me.LblCoord.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCoord.Name = "LblCoord"
        Me.LblCoord.Size = New System.Drawing.Size(183, 17)
        Me.LblCoord.TabIndex = 31
        Me.LblCoord.Text = "12/12/12  09:30   15810"
        '
        'PanGraf
        '
        Me.PanGraf.Controls.Add(Me.GrafBattl)
        Me.PanGraf.Location = New System.Drawing.Point(49, 352)
        Me.PanGraf.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanGraf.Name = "PanGraf"
        Me.PanGraf.Size = New System.Drawing.Size(132, 117)
        Me.PanGraf.TabIndex = MOUSEEVENTF_MIDDLEDOWN
        '
        'GrafBattl
        '
        Me.GrafBattl.Enabled = True
        Me.GrafBattl.Location = New System.Drawing.Point(28, 26)
        Me.GrafBattl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GrafBattl.Name = "GrafBattl"
        Me.GrafBattl.OcxState = CType(resources.GetObject("GrafBattl.OcxState"), System.Windows.Forms.AxHost.State)
        Me.GrafBattl.Size = New System.Drawing.Size(70, 87)
        Me.GrafBattl.TabIndex = 34
        '
        'PanLinea
        '
        Me.PanLinea.Controls.Add(Me.BtnLineaCanc)
        Me.PanLinea.Controls.Add(Me.BtnLineaCol)
        Me.PanLinea.Controls.Add(Me.BtnLineaDis)
        Me.PanLinea.Controls.Add(Me.BtnLinea)
        Me.PanLinea.Location = New System.Drawing.Point(824, 142)
        Me.PanLinea.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanLinea.Name = "PanLinea"
        Me.PanLinea.Size = New System.Drawing.Size(151, 30)
        Me.PanLinea.TabIndex = 52
        '
        'BtnLineaCanc
        '
        Me.BtnLineaCanc.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnLineaCanc.Image = My.Resources.Resources.X_Cestino
        Me.BtnLineaCanc.Location = New System.Drawing.Point(113, 0)
        Me.BtnLineaCanc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnLineaCanc.Name = "BtnLineaCanc"
        Me.BtnLineaCanc.Size = New System.Drawing.Size(33, 30)
        Me.BtnLineaCanc.TabIndex = 15
        Me.BtnLineaCanc.UseVisualStyleBackColor = True
        '
        'BtnLineaCol
        '
        Me.BtnLineaCol.BackColor = System.Drawing.Color.Red
        Me.BtnLineaCol.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnLineaCol.Location = New System.Drawing.Point(40, 0)
        Me.BtnLineaCol.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnLineaCol.Name = "BtnLineaCol"
        Me.BtnLineaCol.Size = New System.Drawing.Size(33, 30)
        Me.BtnLineaCol.TabIndex = 14
        Me.BtnLineaCol.UseVisualStyleBackColor = False
        '
        'BtnLineaDis
        '
        Me.BtnLineaDis.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnLineaDis.Image = My.Resources.Resources.X_Penna
        Me.BtnLineaDis.Location = New System.Drawing.Point(76, 0)
        Me.BtnLineaDis.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnLineaDis.Name = "BtnLineaDis"
        Me.BtnLineaDis.Size = New System.Drawing.Size(33, 30)
        Me.BtnLineaDis.TabIndex = 13
        Me.BtnLineaDis.UseVisualStyleBackColor = True
        '
        'BtnLinea
        '
        Me.BtnLinea.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnLinea.Image = My.Resources.Resources.X_Penna
        Me.BtnLinea.Location = New System.Drawing.Point(4, 0)
        Me.BtnLinea.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnLinea.Name = "BtnLinea"
        Me.BtnLinea.Size = New System.Drawing.Size(33, 30)
        Me.BtnLinea.TabIndex = 12
        Me.BtnLinea.UseVisualStyleBackColor = True
        '
        'PanDist
        '
        Me.PanDist.Controls.Add(Me.BtnDistCanc)
        Me.PanDist.Controls.Add(Me.BtnDistDis)
        Me.PanDist.Controls.Add(Me.BtnDistCol)
        Me.PanDist.Controls.Add(Me.BtnDist)
        Me.PanDist.Location = New System.Drawing.Point(824, 187)
        Me.PanDist.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanDist.Name = "PanDist"
        Me.PanDist.Size = New System.Drawing.Size(151, 30)
        Me.PanDist.TabIndex = 53
        '
        'BtnDistCanc
        '
        Me.BtnDistCanc.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnDistCanc.Image = My.Resources.Resources.X_Cestino
        Me.BtnDistCanc.Location = New System.Drawing.Point(113, 0)
        Me.BtnDistCanc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnDistCanc.Name = "BtnDistCanc"
        Me.BtnDistCanc.Size = New System.Drawing.Size(33, 30)
        Me.BtnDistCanc.TabIndex = 51
        Me.BtnDistCanc.UseVisualStyleBackColor = True
        '
        'BtnDistDis
        '
        Me.BtnDistDis.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnDistDis.Image = CType(resources.GetObject("BtnDistDis.Image"), System.Drawing.Image)
        Me.BtnDistDis.Location = New System.Drawing.Point(76, 0)
        Me.BtnDistDis.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnDistDis.Name = "BtnDistDis"
        Me.BtnDistDis.Size = New System.Drawing.Size(33, 30)
        Me.BtnDistDis.TabIndex = 50
        Me.BtnDistDis.UseVisualStyleBackColor = True
        '
        'BtnDistCol
        '
        Me.BtnDistCol.BackColor = System.Drawing.Color.Red
        Me.BtnDistCol.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnDistCol.Location = New System.Drawing.Point(40, 0)
        Me.BtnDistCol.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnDistCol.Name = "BtnDistCol"
        Me.BtnDistCol.Size = New System.Drawing.Size(33, 30)
        Me.BtnDistCol.TabIndex = 49
        Me.BtnDistCol.UseVisualStyleBackColor = False
        '
        'BtnDist
        '
        Me.BtnDist.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnDist.Image = CType(resources.GetObject("BtnDist.Image"), System.Drawing.Image)
        Me.BtnDist.Location = New System.Drawing.Point(4, 0)
        Me.BtnDist.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnDist.Name = "BtnDist"
        Me.BtnDist.Size = New System.Drawing.Size(33, 30)
        Me.BtnDist.TabIndex = 48
        Me.BtnDist.UseVisualStyleBackColor = True
        '
        'PanAbc
        '
        Me.PanAbc.Controls.Add(Me.BtnAbcDis)
        Me.PanAbc.Controls.Add(Me.BtnAbcCanc)
        Me.PanAbc.Controls.Add(Me.BtnAbcCol)
        Me.PanAbc.Controls.Add(Me.BtnAbc)
        Me.PanAbc.Location = New System.Drawing.Point(824, 245)
        Me.PanAbc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanAbc.Name = "PanAbc"
        Me.PanAbc.Size = New System.Drawing.Size(151, 30)
        Me.PanAbc.TabIndex = 54
        '
        'BtnAbcDis
        '
        Me.BtnAbcDis.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAbcDis.Image = My.Resources.Resources.X_Abc
        Me.BtnAbcDis.Location = New System.Drawing.Point(76, 0)
        Me.BtnAbcDis.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnAbcDis.Name = "BtnAbcDis"
        Me.BtnAbcDis.Size = New System.Drawing.Size(33, 30)
        Me.BtnAbcDis.TabIndex = 53
        Me.BtnAbcDis.UseVisualStyleBackColor = True
        '
        'BtnAbcCanc
        '
        Me.BtnAbcCanc.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAbcCanc.Image = My.Resources.Resources.X_Cestino
        Me.BtnAbcCanc.Location = New System.Drawing.Point(113, 0)
        Me.BtnAbcCanc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnAbcCanc.Name = "BtnAbcCanc"
        Me.BtnAbcCanc.Size = New System.Drawing.Size(33, 30)
        Me.BtnAbcCanc.TabIndex = 52
        Me.BtnAbcCanc.UseVisualStyleBackColor = True
        '
        'BtnAbcCol
        '
        Me.BtnAbcCol.BackColor = System.Drawing.Color.Red
        Me.BtnAbcCol.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAbcCol.Location = New System.Drawing.Point(40, 0)
        Me.BtnAbcCol.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnAbcCol.Name = "BtnAbcCol"
        Me.BtnAbcCol.Size = New System.Drawing.Size(33, 30)
        Me.BtnAbcCol.TabIndex = 50
        Me.BtnAbcCol.UseVisualStyleBackColor = False
        '
        'BtnAbc
        '
        Me.BtnAbc.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAbc.Image = CType(resources.GetObject("BtnAbc.Image"), System.Drawing.Image)
        Me.BtnAbc.Location = New System.Drawing.Point(4, 0)
        Me.BtnAbc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnAbc.Name = "BtnAbc"
        Me.BtnAbc.Size = New System.Drawing.Size(33, 30)
        Me.BtnAbc.TabIndex = 49
        Me.BtnAbc.UseVisualStyleBackColor = True
        '
        'PanFibon
        '
        Me.PanFibon.Controls.Add(Me.BtnFibonCanc)
        Me.PanFibon.Controls.Add(Me.BtnFibonDis)
        Me.PanFibon.Controls.Add(Me.BtnFibon)
        Me.PanFibon.Controls.Add(Me.BtnFibonCol)
        Me.PanFibon.Location = New System.Drawing.Point(828, 302)
        Me.PanFibon.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanFibon.Name = "PanFibon"
        Me.PanFibon.Size = New System.Drawing.Size(151, 30)
        Me.PanFibon.TabIndex = 55
        '
        'BtnFibonCanc
        '
        Me.BtnFibonCanc.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnFibonCanc.Image = My.Resources.Resources.X_Cestino
        Me.BtnFibonCanc.Location = New System.Drawing.Point(113, 0)
        Me.BtnFibonCanc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnFibonCanc.Name = "BtnFibonCanc"
        Me.BtnFibonCanc.Size = New System.Drawing.Size(33, 30)
        Me.BtnFibonCanc.TabIndex = 59
        Me.BtnFibonCanc.UseVisualStyleBackColor = True
        '
        'BtnFibonDis
        '
        Me.BtnFibonDis.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnFibonDis.Image = My.Resources.Resources.X_Fibonacci
        Me.BtnFibonDis.Location = New System.Drawing.Point(76, 0)
        Me.BtnFibonDis.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnFibonDis.Name = "BtnFibonDis"
        Me.BtnFibonDis.Size = New System.Drawing.Size(33, 30)
        Me.BtnFibonDis.TabIndex = 58
        Me.BtnFibonDis.UseVisualStyleBackColor = True
        '
        'BtnFibon
        '
        Me.BtnFibon.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnFibon.Image = My.Resources.Resources.X_Fibonacci
        Me.BtnFibon.Location = New System.Drawing.Point(4, 0)
        Me.BtnFibon.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnFibon.Name = "BtnFibon"
        Me.BtnFibon.Size = New System.Drawing.Size(33, 30)
        Me.BtnFibon.TabIndex = 57
        Me.BtnFibon.UseVisualStyleBackColor = True
        '
        'BtnFibonCol
        '
        Me.BtnFibonCol.BackColor = System.Drawing.Color.Red
        Me.BtnFibonCol.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnFibonCol.Location = New System.Drawing.Point(40, 0)
        Me.BtnFibonCol.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnFibonCol.Name = "BtnFibonCol"
        Me.BtnFibonCol.Size = New System.Drawing.Size(33, 30)
        Me.BtnFibonCol.TabIndex = 54
        Me.BtnFibonCol.UseVisualStyleBackColor = False
        '
        'PanScritta
        '
        Me.PanScritta.Controls.Add(Me.BtnScriveGrafico)
        Me.PanScritta.Controls.Add(Me.TxtScriveGrafico)
        Me.PanScritta.Controls.Add(Me.BtnClosePanScritta)
        Me.PanScritta.Location = New System.Drawing.Point(37, 215)
        Me.PanScritta.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanScritta.Name = "PanScritta"
        Me.PanScritta.Size = New System.Drawing.Size(175, 63)
        Me.PanScritta.TabIndex = 56
        '
        'BtnScriveGrafico
        '
        Me.BtnScriveGrafico.Image = My.Resources.Resources.TIMBRO
        Me.BtnScriveGrafico.Location = New System.Drawing.Point(4, 4)
        Me.BtnScriveGrafico.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnScriveGrafico.Name = "BtnScriveGrafico"
        Me.BtnScriveGrafico.Size = New System.Drawing.Size(140, 25)
        Me.BtnScriveGrafico.TabIndex = 2
        Me.BtnScriveGrafico.Text = "Scrive su Grafico"
        Me.BtnScriveGrafico.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnScriveGrafico.UseVisualStyleBackColor = True
        '
        'TxtScriveGrafico
        '
        Me.TxtScriveGrafico.Location = New System.Drawing.Point(4, MOUSEEVENTF_MIDDLEDOWN)
        Me.TxtScriveGrafico.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtScriveGrafico.Name = "TxtScriveGrafico"
        Me.TxtScriveGrafico.Size = New System.Drawing.Size(164, 22)
        Me.TxtScriveGrafico.TabIndex = 1
        '
        'BtnClosePanScritta
        '
        Me.BtnClosePanScritta.Image = My.Resources.Resources.CHIUDE_X
        Me.BtnClosePanScritta.Location = New System.Drawing.Point(145, 4)
        Me.BtnClosePanScritta.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnClosePanScritta.Name = "BtnClosePanScritta"
        Me.BtnClosePanScritta.Size = New System.Drawing.Size(27, 25)
        Me.BtnClosePanScritta.TabIndex = 0
        Me.BtnClosePanScritta.UseVisualStyleBackColor = True
        '
        'PanBtn1
        '
        Me.PanBtn1.Controls.Add(Me.BtnComandi)
        Me.PanBtn1.Controls.Add(Me.BtnFoto)
        Me.PanBtn1.Controls.Add(Me.BtnColBattl)
        Me.PanBtn1.Controls.Add(Me.BtnStor)
        Me.PanBtn1.Controls.Add(Me.BtnPunt)
        Me.PanBtn1.Location = New System.Drawing.Point(1003, 145)
        Me.PanBtn1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanBtn1.Name = "PanBtn1"
        Me.PanBtn1.Size = New System.Drawing.Size(41, 149)
        Me.PanBtn1.TabIndex = 57
        '
        'BtnComandi
        '
        Me.BtnComandi.BackColor = System.Drawing.SystemColors.Control
        Me.BtnComandi.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnComandi.Image = CType(resources.GetObject("BtnComandi.Image"), System.Drawing.Image)
        Me.BtnComandi.Location = New System.Drawing.Point(4, 0)
        Me.BtnComandi.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnComandi.Name = "BtnComandi"
        Me.BtnComandi.Size = New System.Drawing.Size(33, 30)
        Me.BtnComandi.TabIndex = 56
        Me.BtnComandi.UseVisualStyleBackColor = False
        '
        'BtnFoto
        '
        Me.BtnFoto.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnFoto.Image = CType(resources.GetObject("BtnFoto.Image"), System.Drawing.Image)
        Me.BtnFoto.Location = New System.Drawing.Point(4, 118)
        Me.BtnFoto.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnFoto.Name = "BtnFoto"
        Me.BtnFoto.Size = New System.Drawing.Size(33, 30)
        Me.BtnFoto.TabIndex = 55
        Me.BtnFoto.UseVisualStyleBackColor = True
        '
        'BtnColBattl
        '
        Me.BtnColBattl.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnColBattl.Image = CType(resources.GetObject("BtnColBattl.Image"), System.Drawing.Image)
        Me.BtnColBattl.Location = New System.Drawing.Point(4, 89)
        Me.BtnColBattl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnColBattl.Name = "BtnColBattl"
        Me.BtnColBattl.Size = New System.Drawing.Size(33, 30)
        Me.BtnColBattl.TabIndex = 54
        Me.BtnColBattl.UseVisualStyleBackColor = True
        '
        'BtnStor
        '
        Me.BtnStor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnStor.Image = CType(resources.GetObject("BtnStor.Image"), System.Drawing.Image)
        Me.BtnStor.Location = New System.Drawing.Point(4, 59)
        Me.BtnStor.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnStor.Name = "BtnStor"
        Me.BtnStor.Size = New System.Drawing.Size(33, 30)
        Me.BtnStor.TabIndex = 52
        Me.BtnStor.UseVisualStyleBackColor = True
        '
        'BtnPunt
        '
        Me.BtnPunt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnPunt.Image = CType(resources.GetObject("BtnPunt.Image"), System.Drawing.Image)
        Me.BtnPunt.Location = New System.Drawing.Point(4, 30)
        Me.BtnPunt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnPunt.Name = "BtnPunt"
        Me.BtnPunt.Size = New System.Drawing.Size(33, 30)
        Me.BtnPunt.TabIndex = 46
        Me.BtnPunt.UseVisualStyleBackColor = True
        '
        'LblCorrelaz
        '
        Me.LblCorrelaz.AutoSize = True
        Me.LblCorrelaz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCorrelaz.Location = New System.Drawing.Point(872, 399)
        Me.LblCorrelaz.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblCorrelaz.Name = "LblCorrelaz"
        Me.LblCorrelaz.Size = New System.Drawing.Size(52, 20)
        Me.LblCorrelaz.TabIndex = 58
        Me.LblCorrelaz.Text = "-50%"
        '
        'CmbSotBtn
        '
        Me.CmbSotBtn.Location = New System.Drawing.Point(92, 5)
        Me.CmbSotBtn.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbSotBtn.Name = "CmbSotBtn"
        Me.CmbSotBtn.Size = New System.Drawing.Size(24, 23)
        Me.CmbSotBtn.TabIndex = 88
        Me.CmbSotBtn.Text = "Button1"
        Me.CmbSotBtn.UseVisualStyleBackColor = True
        '
        'CmbSotLabel
        '
        Me.CmbSotLabel.AutoSize = True
        Me.CmbSotLabel.Location = New System.Drawing.Point(25, 7)
        Me.CmbSotLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CmbSotLabel.Name = "CmbSotLabel"
        Me.CmbSotLabel.Size = New System.Drawing.Size(51, 17)
        Me.CmbSotLabel.TabIndex = 87
        Me.CmbSotLabel.Text = "Label1"
        '
        'ChkIndicAdatt
        '
        Me.ChkIndicAdatt.AutoSize = True
        Me.ChkIndicAdatt.Location = New System.Drawing.Point(305, 196)
        Me.ChkIndicAdatt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChkIndicAdatt.Name = "ChkIndicAdatt"
        Me.ChkIndicAdatt.Size = New System.Drawing.Size(103, 21)
        Me.ChkIndicAdatt.TabIndex = 86
        Me.ChkIndicAdatt.Text = "Ind. Adattivi"
        Me.ChkIndicAdatt.UseVisualStyleBackColor = True
        '
        'PanTrkCompSot
        '
        Me.PanTrkCompSot.Controls.Add(Me.TrkCompSot)
        Me.PanTrkCompSot.Location = New System.Drawing.Point(900, 85)
        Me.PanTrkCompSot.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanTrkCompSot.Name = "PanTrkCompSot"
        Me.PanTrkCompSot.Size = New System.Drawing.Size(137, 27)
        Me.PanTrkCompSot.TabIndex = 83
        '
        'TrkCompSot
        '
        Me.TrkCompSot.Location = New System.Drawing.Point(0, 0)
        Me.TrkCompSot.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TrkCompSot.Name = "TrkCompSot"
        Me.TrkCompSot.Size = New System.Drawing.Size(75, 56)
        Me.TrkCompSot.TabIndex = 0
        '
        'PanTrkExtDur
        '
        Me.PanTrkExtDur.Controls.Add(Me.TrkExtDur)
        Me.PanTrkExtDur.Location = New System.Drawing.Point(900, 47)
        Me.PanTrkExtDur.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanTrkExtDur.Name = "PanTrkExtDur"
        Me.PanTrkExtDur.Size = New System.Drawing.Size(137, 27)
        Me.PanTrkExtDur.TabIndex = 80
        '
        'TrkExtDur
        '
        Me.TrkExtDur.Location = New System.Drawing.Point(0, 0)
        Me.TrkExtDur.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TrkExtDur.Name = "TrkExtDur"
        Me.TrkExtDur.Size = New System.Drawing.Size(75, 56)
        Me.TrkExtDur.TabIndex = 0
        '
        'TxtProp
        '
        Me.TxtProp.Location = New System.Drawing.Point(471, 164)
        Me.TxtProp.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtProp.Name = "TxtProp"
        Me.TxtProp.Size = New System.Drawing.Size(85, 22)
        Me.TxtProp.TabIndex = 71
        '
        'TxtDur
        '
        Me.TxtDur.Location = New System.Drawing.Point(263, 164)
        Me.TxtDur.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtDur.Name = "TxtDur"
        Me.TxtDur.Size = New System.Drawing.Size(85, 22)
        Me.TxtDur.TabIndex = 70
        '
        'TxtTend
        '
        Me.TxtTend.Location = New System.Drawing.Point(37, 165)
        Me.TxtTend.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtTend.Name = "TxtTend"
        Me.TxtTend.Size = New System.Drawing.Size(85, 22)
        Me.TxtTend.TabIndex = 69
        '
        'CmbSotPanel
        '
        Me.CmbSotPanel.Controls.Add(Me.CmbSotListBox)
        Me.CmbSotPanel.Location = New System.Drawing.Point(29, 28)
        Me.CmbSotPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbSotPanel.Name = "CmbSotPanel"
        Me.CmbSotPanel.Size = New System.Drawing.Size(95, 48)
        Me.CmbSotPanel.TabIndex = 92
        '
        'CmbSotListBox
        '
        Me.CmbSotListBox.FormattingEnabled = True
        Me.CmbSotListBox.ItemHeight = 16
        Me.CmbSotListBox.Location = New System.Drawing.Point(4, 18)
        Me.CmbSotListBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbSotListBox.Name = "CmbSotListBox"
        Me.CmbSotListBox.Size = New System.Drawing.Size(84, 20)
        Me.CmbSotListBox.TabIndex = 90
        '
        'CmbTracyBtn
        '
        Me.CmbTracyBtn.Location = New System.Drawing.Point(223, 62)
        Me.CmbTracyBtn.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbTracyBtn.Name = "CmbTracyBtn"
        Me.CmbTracyBtn.Size = New System.Drawing.Size(24, 23)
        Me.CmbTracyBtn.TabIndex = 94
        Me.CmbTracyBtn.Text = "Button1"
        Me.CmbTracyBtn.UseVisualStyleBackColor = True
        '
        'CmbTracyListBox
        '
        Me.CmbTracyListBox.FormattingEnabled = True
        Me.CmbTracyListBox.ItemHeight = 16
        Me.CmbTracyListBox.Location = New System.Drawing.Point(4, 18)
        Me.CmbTracyListBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbTracyListBox.Name = "CmbTracyListBox"
        Me.CmbTracyListBox.Size = New System.Drawing.Size(84, 20)
        Me.CmbTracyListBox.TabIndex = 90
        '
        'CmbTracyPanel
        '
        Me.CmbTracyPanel.Controls.Add(Me.CmbTracyListBox)
        Me.CmbTracyPanel.Location = New System.Drawing.Point(160, 85)
        Me.CmbTracyPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbTracyPanel.Name = "CmbTracyPanel"
        Me.CmbTracyPanel.Size = New System.Drawing.Size(95, 48)
        Me.CmbTracyPanel.TabIndex = 95
        '
        'CmbTracyLabel
        '
        Me.CmbTracyLabel.AutoSize = True
        Me.CmbTracyLabel.Location = New System.Drawing.Point(156, MOUSEEVENTF_MIDDLEUP)
        Me.CmbTracyLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CmbTracyLabel.Name = "CmbTracyLabel"
        Me.CmbTracyLabel.Size = New System.Drawing.Size(51, 17)
        Me.CmbTracyLabel.TabIndex = 93
        Me.CmbTracyLabel.Text = "Label1"
        '
        'CmbTempiBtn
        '
        Me.CmbTempiBtn.Location = New System.Drawing.Point(352, 62)
        Me.CmbTempiBtn.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbTempiBtn.Name = "CmbTempiBtn"
        Me.CmbTempiBtn.Size = New System.Drawing.Size(24, 23)
        Me.CmbTempiBtn.TabIndex = 97
        Me.CmbTempiBtn.Text = "Button1"
        Me.CmbTempiBtn.UseVisualStyleBackColor = True
        '
        'CmbTempiListBox
        '
        Me.CmbTempiListBox.FormattingEnabled = True
        Me.CmbTempiListBox.ItemHeight = 16
        Me.CmbTempiListBox.Location = New System.Drawing.Point(4, 18)
        Me.CmbTempiListBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbTempiListBox.Name = "CmbTempiListBox"
        Me.CmbTempiListBox.Size = New System.Drawing.Size(84, 20)
        Me.CmbTempiListBox.TabIndex = 90
        '
        'CmbTempiPanel
        '
        Me.CmbTempiPanel.Controls.Add(Me.CmbTempiListBox)
        Me.CmbTempiPanel.Location = New System.Drawing.Point(289, 85)
        Me.CmbTempiPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbTempiPanel.Name = "CmbTempiPanel"
        Me.CmbTempiPanel.Size = New System.Drawing.Size(95, 48)
        Me.CmbTempiPanel.TabIndex = 98
        '
        'CmbTempiLabel
        '
        Me.CmbTempiLabel.AutoSize = True
        Me.CmbTempiLabel.Location = New System.Drawing.Point(285, MOUSEEVENTF_MIDDLEUP)
        Me.CmbTempiLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CmbTempiLabel.Name = "CmbTempiLabel"
        Me.CmbTempiLabel.Size = New System.Drawing.Size(51, 17)
        Me.CmbTempiLabel.TabIndex = 96
        Me.CmbTempiLabel.Text = "Label1"
        '
        'CmbSottocicliBtn
        '
        Me.CmbSottocicliBtn.Location = New System.Drawing.Point(471, 62)
        Me.CmbSottocicliBtn.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbSottocicliBtn.Name = "CmbSottocicliBtn"
        Me.CmbSottocicliBtn.Size = New System.Drawing.Size(24, 23)
        Me.CmbSottocicliBtn.TabIndex = 100
        Me.CmbSottocicliBtn.Text = "Button1"
        Me.CmbSottocicliBtn.UseVisualStyleBackColor = True
        '
        'CmbSottocicliListBox
        '
        Me.CmbSottocicliListBox.FormattingEnabled = True
        Me.CmbSottocicliListBox.ItemHeight = 16
        Me.CmbSottocicliListBox.Location = New System.Drawing.Point(4, 18)
        Me.CmbSottocicliListBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbSottocicliListBox.Name = "CmbSottocicliListBox"
        Me.CmbSottocicliListBox.Size = New System.Drawing.Size(84, 20)
        Me.CmbSottocicliListBox.TabIndex = 90
        '
        'CmbSottocicliPanel
        '
        Me.CmbSottocicliPanel.Controls.Add(Me.CmbSottocicliListBox)
        Me.CmbSottocicliPanel.Location = New System.Drawing.Point(408, 85)
        Me.CmbSottocicliPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbSottocicliPanel.Name = "CmbSottocicliPanel"
        Me.CmbSottocicliPanel.Size = New System.Drawing.Size(95, 48)
        Me.CmbSottocicliPanel.TabIndex = 101
        '
        'CmbSottocicliLabel
        '
        Me.CmbSottocicliLabel.AutoSize = True
        Me.CmbSottocicliLabel.Location = New System.Drawing.Point(404, MOUSEEVENTF_MIDDLEUP)
        Me.CmbSottocicliLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CmbSottocicliLabel.Name = "CmbSottocicliLabel"
        Me.CmbSottocicliLabel.Size = New System.Drawing.Size(51, 17)
        Me.CmbSottocicliLabel.TabIndex = 99
        Me.CmbSottocicliLabel.Text = "Label1"
        '
        'CmbInd1Btn
        '
        Me.CmbInd1Btn.Location = New System.Drawing.Point(645, 62)
        Me.CmbInd1Btn.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbInd1Btn.Name = "CmbInd1Btn"
        Me.CmbInd1Btn.Size = New System.Drawing.Size(24, 23)
        Me.CmbInd1Btn.TabIndex = 103
        Me.CmbInd1Btn.Text = "Button1"
        Me.CmbInd1Btn.UseVisualStyleBackColor = True
        '
        'CmbInd1Panel
        '
        Me.CmbInd1Panel.Controls.Add(Me.CmbInd1CheckList)
        Me.CmbInd1Panel.Location = New System.Drawing.Point(583, 85)
        Me.CmbInd1Panel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbInd1Panel.Name = "CmbInd1Panel"
        Me.CmbInd1Panel.Size = New System.Drawing.Size(95, 48)
        Me.CmbInd1Panel.TabIndex = 104
        '
        'CmbInd1CheckList
        '
        Me.CmbInd1CheckList.FormattingEnabled = True
        Me.CmbInd1CheckList.Location = New System.Drawing.Point(15, 12)
        Me.CmbInd1CheckList.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbInd1CheckList.Name = "CmbInd1CheckList"
        Me.CmbInd1CheckList.Size = New System.Drawing.Size(MOUSEEVENTF_MIDDLEUP, 4)
        Me.CmbInd1CheckList.TabIndex = 109
        '
        'CmbInd1Label
        '
        Me.CmbInd1Label.AutoSize = True
        Me.CmbInd1Label.Location = New System.Drawing.Point(579, MOUSEEVENTF_MIDDLEUP)
        Me.CmbInd1Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CmbInd1Label.Name = "CmbInd1Label"
        Me.CmbInd1Label.Size = New System.Drawing.Size(51, 17)
        Me.CmbInd1Label.TabIndex = 102
        Me.CmbInd1Label.Text = "Label1"
        '
        'CmbInd2Btn
        '
        Me.CmbInd2Btn.Location = New System.Drawing.Point(763, 62)
        Me.CmbInd2Btn.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbInd2Btn.Name = "CmbInd2Btn"
        Me.CmbInd2Btn.Size = New System.Drawing.Size(24, 23)
        Me.CmbInd2Btn.TabIndex = 106
        Me.CmbInd2Btn.Text = "Button1"
        Me.CmbInd2Btn.UseVisualStyleBackColor = True
        '
        'CmbInd2Panel
        '
        Me.CmbInd2Panel.Controls.Add(Me.CmbInd2CheckList)
        Me.CmbInd2Panel.Location = New System.Drawing.Point(700, 85)
        Me.CmbInd2Panel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbInd2Panel.Name = "CmbInd2Panel"
        Me.CmbInd2Panel.Size = New System.Drawing.Size(95, 48)
        Me.CmbInd2Panel.TabIndex = 107
        '
        'CmbInd2CheckList
        '
        Me.CmbInd2CheckList.FormattingEnabled = True
        Me.CmbInd2CheckList.Location = New System.Drawing.Point(15, 12)
        Me.CmbInd2CheckList.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbInd2CheckList.Name = "CmbInd2CheckList"
        Me.CmbInd2CheckList.Size = New System.Drawing.Size(MOUSEEVENTF_MIDDLEUP, 4)
        Me.CmbInd2CheckList.TabIndex = 109
        '
        'CmbInd2Label
        '
        Me.CmbInd2Label.AutoSize = True
        Me.CmbInd2Label.Location = New System.Drawing.Point(696, MOUSEEVENTF_MIDDLEUP)
        Me.CmbInd2Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CmbInd2Label.Name = "CmbInd2Label"
        Me.CmbInd2Label.Size = New System.Drawing.Size(51, 17)
        Me.CmbInd2Label.TabIndex = 105
        Me.CmbInd2Label.Text = "Label1"
        '
        'LblLedAgg
        '
        Me.LblLedAgg.AutoSize = True
        Me.LblLedAgg.BackColor = System.Drawing.Color.Lime
        Me.LblLedAgg.Location = New System.Drawing.Point(619, 158)
        Me.LblLedAgg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblLedAgg.Name = "LblLedAgg"
        Me.LblLedAgg.Size = New System.Drawing.Size(132, 17)
        Me.LblLedAgg.TabIndex = 108
        Me.LblLedAgg.Text = "Led Aggiornamento"
        '
        'LblDescCorrelaz
        '
        Me.LblDescCorrelaz.AutoSize = True
        Me.LblDescCorrelaz.Location = New System.Drawing.Point(860, 372)
        Me.LblDescCorrelaz.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblDescCorrelaz.Name = "LblDescCorrelaz"
        Me.LblDescCorrelaz.Size = New System.Drawing.Size(54, 17)
        Me.LblDescCorrelaz.TabIndex = 59
        Me.LblDescCorrelaz.Text = "Correl.:"
        '
        'LblElaborazione
        '
        Me.LblElaborazione.AutoSize = True
        Me.LblElaborazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblElaborazione.Location = New System.Drawing.Point(252, 260)
        Me.LblElaborazione.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblElaborazione.Name = "LblElaborazione"
        Me.LblElaborazione.Size = New System.Drawing.Size(224, 25)
        Me.LblElaborazione.TabIndex = 109
        Me.LblElaborazione.Text = "In Elaborazione Dati..."
        '
        'PanBtn2
        '
        Me.PanBtn2.Controls.Add(Me.BtnCancBattl)
        Me.PanBtn2.Controls.Add(Me.BtnCancDisegni)
        Me.PanBtn2.Controls.Add(Me.BtnLibero4)
        Me.PanBtn2.Controls.Add(Me.BtnMaxResize)
        Me.PanBtn2.Controls.Add(Me.BtnGiorni)
        Me.PanBtn2.Location = New System.Drawing.Point(996, 318)
        Me.PanBtn2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanBtn2.Name = "PanBtn2"
        Me.PanBtn2.Size = New System.Drawing.Size(41, 149)
        Me.PanBtn2.TabIndex = 110
        '
        'BtnCancBattl
        '
        Me.BtnCancBattl.BackgroundImage = My.Resources.Resources.X_Cestino
        Me.BtnCancBattl.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnCancBattl.Location = New System.Drawing.Point(4, 30)
        Me.BtnCancBattl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnCancBattl.Name = "BtnCancBattl"
        Me.BtnCancBattl.Size = New System.Drawing.Size(33, 30)
        Me.BtnCancBattl.TabIndex = 56
        Me.BtnCancBattl.UseVisualStyleBackColor = True
        '
        'BtnCancDisegni
        '
        Me.BtnCancDisegni.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnCancDisegni.Image = My.Resources.Resources.X_CancDis
        Me.BtnCancDisegni.Location = New System.Drawing.Point(4, 118)
        Me.BtnCancDisegni.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnCancDisegni.Name = "BtnCancDisegni"
        Me.BtnCancDisegni.Size = New System.Drawing.Size(33, 30)
        Me.BtnCancDisegni.TabIndex = 55
        Me.BtnCancDisegni.UseVisualStyleBackColor = True
        '
        'BtnLibero4
        '
        Me.BtnLibero4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnLibero4.Location = New System.Drawing.Point(4, 89)
        Me.BtnLibero4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnLibero4.Name = "BtnLibero4"
        Me.BtnLibero4.Size = New System.Drawing.Size(33, 30)
        Me.BtnLibero4.TabIndex = 54
        Me.BtnLibero4.UseVisualStyleBackColor = True
        '
        'BtnMaxResize
        '
        Me.BtnMaxResize.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnMaxResize.Image = My.Resources.Resources.X_Ingrand
        Me.BtnMaxResize.Location = New System.Drawing.Point(4, 0)
        Me.BtnMaxResize.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnMaxResize.Name = "BtnMaxResize"
        Me.BtnMaxResize.Size = New System.Drawing.Size(33, 30)
        Me.BtnMaxResize.TabIndex = 53
        Me.BtnMaxResize.UseVisualStyleBackColor = True
        '
        'BtnGiorni
        '
        Me.BtnGiorni.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnGiorni.Image = My.Resources.Resources.X_Giorni
        Me.BtnGiorni.Location = New System.Drawing.Point(4, 59)
        Me.BtnGiorni.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnGiorni.Name = "BtnGiorni"
        Me.BtnGiorni.Size = New System.Drawing.Size(33, 30)
        Me.BtnGiorni.TabIndex = 52
        Me.BtnGiorni.UseVisualStyleBackColor = True
        '
        'PanCancDisegni
        '
        Me.PanCancDisegni.Controls.Add(Me.DataGridFibon)
        Me.PanCancDisegni.Controls.Add(Me.DataGridAbc)
        Me.PanCancDisegni.Controls.Add(Me.DataGridDist)
        Me.PanCancDisegni.Controls.Add(Me.DataGridLinee)
        Me.PanCancDisegni.Controls.Add(Me.BtnPanCancDisClose)
        Me.PanCancDisegni.Location = New System.Drawing.Point(531, 208)
        Me.PanCancDisegni.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanCancDisegni.Name = "PanCancDisegni"
        Me.PanCancDisegni.Size = New System.Drawing.Size(255, 258)
        Me.PanCancDisegni.TabIndex = 111
        '
        'DataGridFibon
        '
        Me.DataGridFibon.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridFibon.Location = New System.Drawing.Point(140, 144)
        Me.DataGridFibon.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataGridFibon.Name = "DataGridFibon"
        Me.DataGridFibon.Size = New System.Drawing.Size(103, 54)
        Me.DataGridFibon.TabIndex = 8
        '
        'DataGridAbc
        '
        Me.DataGridAbc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridAbc.Location = New System.Drawing.Point(29, 142)
        Me.DataGridAbc.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataGridAbc.Name = "DataGridAbc"
        Me.DataGridAbc.Size = New System.Drawing.Size(103, 54)
        Me.DataGridAbc.TabIndex = 7
        '
        'DataGridDist
        '
        Me.DataGridDist.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridDist.Location = New System.Drawing.Point(29, 75)
        Me.DataGridDist.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataGridDist.Name = "DataGridDist"
        Me.DataGridDist.Size = New System.Drawing.Size(103, 54)
        Me.DataGridDist.TabIndex = 6
        '
        'DataGridLinee
        '
        Me.DataGridLinee.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridLinee.Location = New System.Drawing.Point(29, 11)
        Me.DataGridLinee.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataGridLinee.Name = "DataGridLinee"
        Me.DataGridLinee.Size = New System.Drawing.Size(103, 54)
        Me.DataGridLinee.TabIndex = 5
        '
        'BtnPanCancDisClose
        '
        Me.BtnPanCancDisClose.Image = My.Resources.Resources.CHIUDE_X
        Me.BtnPanCancDisClose.Location = New System.Drawing.Point(216, 7)
        Me.BtnPanCancDisClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnPanCancDisClose.Name = "BtnPanCancDisClose"
        Me.BtnPanCancDisClose.Size = New System.Drawing.Size(29, 27)
        Me.BtnPanCancDisClose.TabIndex = 4
        Me.BtnPanCancDisClose.UseVisualStyleBackColor = True
        '
        'PanImpExp
        '
        Me.PanImpExp.Controls.Add(Me.BtnImpExp)
        Me.PanImpExp.Controls.Add(Me.BtnImp)
        Me.PanImpExp.Controls.Add(Me.BtnExp)
        Me.PanImpExp.Location = New System.Drawing.Point(820, 433)
        Me.PanImpExp.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanImpExp.Name = "PanImpExp"
        Me.PanImpExp.Size = New System.Drawing.Size(113, 30)
        Me.PanImpExp.TabIndex = 112
        '
        'BtnImpExp
        '
        Me.BtnImpExp.BackColor = System.Drawing.SystemColors.Control
        Me.BtnImpExp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnImpExp.Image = My.Resources.Resources.X_Floppy
        Me.BtnImpExp.Location = New System.Drawing.Point(4, 0)
        Me.BtnImpExp.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnImpExp.Name = "BtnImpExp"
        Me.BtnImpExp.Size = New System.Drawing.Size(33, 30)
        Me.BtnImpExp.TabIndex = 56
        Me.BtnImpExp.UseVisualStyleBackColor = False
        '
        'BtnImp
        '
        Me.BtnImp.BackColor = System.Drawing.SystemColors.Control
        Me.BtnImp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnImp.Image = My.Resources.Resources.X_Imp
        Me.BtnImp.Location = New System.Drawing.Point(40, 0)
        Me.BtnImp.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnImp.Name = "BtnImp"
        Me.BtnImp.Size = New System.Drawing.Size(33, 30)
        Me.BtnImp.TabIndex = 57
        Me.BtnImp.UseVisualStyleBackColor = False
        '
        'BtnExp
        '
        Me.BtnExp.BackColor = System.Drawing.SystemColors.Control
        Me.BtnExp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnExp.Image = My.Resources.Resources.X_Exp
        Me.BtnExp.Location = New System.Drawing.Point(76, 0)
        Me.BtnExp.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnExp.Name = "BtnExp"
        Me.BtnExp.Size = New System.Drawing.Size(33, 30)
        Me.BtnExp.TabIndex = 54
        Me.BtnExp.UseVisualStyleBackColor = False
        '
        'BtnPropP
        '
        Me.BtnPropP.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnPropP.Image = My.Resources.Resources.TPiu
        Me.BtnPropP.Location = New System.Drawing.Point(565, 162)
        Me.BtnPropP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnPropP.Name = "BtnPropP"
        Me.BtnPropP.Size = New System.Drawing.Size(27, 25)
        Me.BtnPropP.TabIndex = 79
        Me.BtnPropP.UseVisualStyleBackColor = True
        '
        'BtnPropM
        '
        Me.BtnPropM.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnPropM.Image = My.Resources.Resources.TMeno
        Me.BtnPropM.Location = New System.Drawing.Point(436, 164)
        Me.BtnPropM.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnPropM.Name = "BtnPropM"
        Me.BtnPropM.Size = New System.Drawing.Size(27, 25)
        Me.BtnPropM.TabIndex = 78
        Me.BtnPropM.UseVisualStyleBackColor = True
        '
        'BtnDurP2
        '
        Me.BtnDurP2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnDurP2.Image = My.Resources.Resources.TPiu
        Me.BtnDurP2.Location = New System.Drawing.Point(388, 164)
        Me.BtnDurP2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnDurP2.Name = "BtnDurP2"
        Me.BtnDurP2.Size = New System.Drawing.Size(27, 25)
        Me.BtnDurP2.TabIndex = 77
        Me.BtnDurP2.UseVisualStyleBackColor = True
        '
        'BtnDurP1
        '
        Me.BtnDurP1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnDurP1.Image = My.Resources.Resources.TPiu
        Me.BtnDurP1.Location = New System.Drawing.Point(357, 164)
        Me.BtnDurP1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnDurP1.Name = "BtnDurP1"
        Me.BtnDurP1.Size = New System.Drawing.Size(27, 25)
        Me.BtnDurP1.TabIndex = 76
        Me.BtnDurP1.UseVisualStyleBackColor = True
        '
        'BtnDurM2
        '
        Me.BtnDurM2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnDurM2.Image = My.Resources.Resources.TMeno
        Me.BtnDurM2.Location = New System.Drawing.Point(193, 164)
        Me.BtnDurM2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnDurM2.Name = "BtnDurM2"
        Me.BtnDurM2.Size = New System.Drawing.Size(27, 25)
        Me.BtnDurM2.TabIndex = 75
        Me.BtnDurM2.UseVisualStyleBackColor = True
        '
        'BtnDurM1
        '
        Me.BtnDurM1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnDurM1.Image = My.Resources.Resources.TMeno
        Me.BtnDurM1.Location = New System.Drawing.Point(228, 164)
        Me.BtnDurM1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnDurM1.Name = "BtnDurM1"
        Me.BtnDurM1.Size = New System.Drawing.Size(27, 25)
        Me.BtnDurM1.TabIndex = 74
        Me.BtnDurM1.UseVisualStyleBackColor = True
        '
        'BtnTendP
        '
        Me.BtnTendP.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnTendP.Image = My.Resources.Resources.TPiu
        Me.BtnTendP.Location = New System.Drawing.Point(132, 165)
        Me.BtnTendP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnTendP.Name = "BtnTendP"
        Me.BtnTendP.Size = New System.Drawing.Size(27, 25)
        Me.BtnTendP.TabIndex = 73
        Me.BtnTendP.UseVisualStyleBackColor = True
        '
        'BtnTendM
        '
        Me.BtnTendM.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnTendM.Image = My.Resources.Resources.TMeno
        Me.BtnTendM.Location = New System.Drawing.Point(8, 165)
        Me.BtnTendM.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnTendM.Name = "BtnTendM"
        Me.BtnTendM.Size = New System.Drawing.Size(27, 25)
        Me.BtnTendM.TabIndex = 72
        Me.BtnTendM.UseVisualStyleBackColor = True
        '
        'PicFotoGraf
        '
        Me.PicFotoGraf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicFotoGraf.Location = New System.Drawing.Point(763, 145)
        Me.PicFotoGraf.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PicFotoGraf.Name = "PicFotoGraf"
        Me.PicFotoGraf.Size = New System.Drawing.Size(31, 43)
        Me.PicFotoGraf.TabIndex = 35
        Me.PicFotoGraf.TabStop = False
        '
        'FBattl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1057, 484)
        Me.Controls.Add(Me.PanImpExp)
        Me.Controls.Add(Me.PanCancDisegni)
        Me.Controls.Add(Me.PanBtn2)
        Me.Controls.Add(Me.LblElaborazione)
        Me.Controls.Add(Me.LblLedAgg)
        Me.Controls.Add(Me.CmbInd2Btn)
        Me.Controls.Add(Me.CmbInd2Panel)
        Me.Controls.Add(Me.CmbInd2Label)
        Me.Controls.Add(Me.CmbInd1Btn)
        Me.Controls.Add(Me.CmbInd1Panel)
        Me.Controls.Add(Me.CmbInd1Label)
        Me.Controls.Add(Me.CmbSottocicliBtn)
        Me.Controls.Add(Me.CmbSottocicliPanel)
        Me.Controls.Add(Me.CmbSottocicliLabel)
        Me.Controls.Add(Me.CmbTempiBtn)
        Me.Controls.Add(Me.CmbTempiPanel)
        Me.Controls.Add(Me.CmbTempiLabel)
        Me.Controls.Add(Me.CmbTracyBtn)
        Me.Controls.Add(Me.CmbTracyPanel)
        Me.Controls.Add(Me.CmbTracyLabel)
        Me.Controls.Add(Me.CmbSotPanel)
        Me.Controls.Add(Me.CmbSotBtn)
        Me.Controls.Add(Me.CmbSotLabel)
        Me.Controls.Add(Me.ChkIndicAdatt)
        Me.Controls.Add(Me.PanTrkCompSot)
        Me.Controls.Add(Me.PanTrkExtDur)
        Me.Controls.Add(Me.BtnPropP)
        Me.Controls.Add(Me.BtnPropM)
        Me.Controls.Add(Me.BtnDurP2)
        Me.Controls.Add(Me.BtnDurP1)
        Me.Controls.Add(Me.BtnDurM2)
        Me.Controls.Add(Me.BtnDurM1)
        Me.Controls.Add(Me.BtnTendP)
        Me.Controls.Add(Me.BtnTendM)
        Me.Controls.Add(Me.TxtProp)
        Me.Controls.Add(Me.TxtDur)
        Me.Controls.Add(Me.TxtTend)
        Me.Controls.Add(Me.LblDescCorrelaz)
        Me.Controls.Add(Me.LblCorrelaz)
        Me.Controls.Add(Me.PanBtn1)
        Me.Controls.Add(Me.PanScritta)
        Me.Controls.Add(Me.PanFibon)
        Me.Controls.Add(Me.PanAbc)
        Me.Controls.Add(Me.PanDist)
        Me.Controls.Add(Me.PanLinea)
        Me.Controls.Add(Me.PicFotoGraf)
        Me.Controls.Add(Me.PanGraf)
        Me.Controls.Add(Me.LblCoord)
        Me.Controls.Add(Me.VScGraf)
        Me.Controls.Add(Me.LblTermineAlCiclo)
        Me.Controls.Add(Me.LblDataCicloInizDa)
        Me.Controls.Add(Me.LblDataFineCiclo)
        Me.Controls.Add(Me.LblDataInizCiclo)
        Me.Controls.Add(Me.HScGraf)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "FBattl"
        Me.TransparencyKey = System.Drawing.Color.Transparent
        Me.PanGraf.ResumeLayout(False)
        CType(Me.GrafBattl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanLinea.ResumeLayout(False)
        Me.PanDist.ResumeLayout(False)
        Me.PanAbc.ResumeLayout(False)
        Me.PanFibon.ResumeLayout(False)
        Me.PanScritta.ResumeLayout(False)
        Me.PanScritta.PerformLayout()
        Me.PanBtn1.ResumeLayout(False)
        Me.PanTrkCompSot.ResumeLayout(False)
        Me.PanTrkCompSot.PerformLayout()
        CType(Me.TrkCompSot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanTrkExtDur.ResumeLayout(False)
        Me.PanTrkExtDur.PerformLayout()
        CType(Me.TrkExtDur, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CmbSotPanel.ResumeLayout(False)
        Me.CmbTracyPanel.ResumeLayout(False)
        Me.CmbTempiPanel.ResumeLayout(False)
        Me.CmbSottocicliPanel.ResumeLayout(False)
        Me.CmbInd1Panel.ResumeLayout(False)
        Me.CmbInd2Panel.ResumeLayout(False)
        Me.PanBtn2.ResumeLayout(False)
        Me.PanCancDisegni.ResumeLayout(False)
        CType(Me.DataGridFibon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridAbc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridDist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridLinee, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanImpExp.ResumeLayout(False)
        CType(Me.PicFotoGraf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents HScGraf As System.Windows.Forms.HScrollBar
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents LblTermineAlCiclo As System.Windows.Forms.Label
    Friend WithEvents LblDataCicloInizDa As System.Windows.Forms.Label
    Friend WithEvents LblDataFineCiclo As System.Windows.Forms.Label
    Friend WithEvents LblDataInizCiclo As System.Windows.Forms.Label
    Friend WithEvents VScGraf As System.Windows.Forms.VScrollBar
    Friend WithEvents LblCoord As System.Windows.Forms.Label
    Friend WithEvents PanGraf As System.Windows.Forms.Panel
    Friend WithEvents GrafBattl As AxecGraphOcx.AxecGraph
    Friend WithEvents PicFotoGraf As System.Windows.Forms.PictureBox
    Friend WithEvents PanLinea As System.Windows.Forms.Panel
    Friend WithEvents BtnLineaCanc As System.Windows.Forms.Button
    Friend WithEvents BtnLineaCol As System.Windows.Forms.Button
    Friend WithEvents BtnLineaDis As System.Windows.Forms.Button
    Friend WithEvents BtnLinea As System.Windows.Forms.Button
    Friend WithEvents PanDist As System.Windows.Forms.Panel
    Friend WithEvents BtnDistCanc As System.Windows.Forms.Button
    Friend WithEvents BtnDistDis As System.Windows.Forms.Button
    Friend WithEvents BtnDistCol As System.Windows.Forms.Button
    Friend WithEvents BtnDist As System.Windows.Forms.Button
    Friend WithEvents PanAbc As System.Windows.Forms.Panel
    Friend WithEvents BtnAbcDis As System.Windows.Forms.Button
    Friend WithEvents BtnAbcCanc As System.Windows.Forms.Button
    Friend WithEvents BtnAbcCol As System.Windows.Forms.Button
    Friend WithEvents BtnAbc As System.Windows.Forms.Button
    Friend WithEvents PanFibon As System.Windows.Forms.Panel
    Friend WithEvents BtnFibonDis As System.Windows.Forms.Button
    Friend WithEvents BtnFibon As System.Windows.Forms.Button
    Friend WithEvents BtnFibonCol As System.Windows.Forms.Button
    Friend WithEvents BtnFibonCanc As System.Windows.Forms.Button
    Friend WithEvents PanScritta As System.Windows.Forms.Panel
    Friend WithEvents BtnScriveGrafico As System.Windows.Forms.Button
    Friend WithEvents TxtScriveGrafico As System.Windows.Forms.TextBox
    Friend WithEvents BtnClosePanScritta As System.Windows.Forms.Button
    Friend WithEvents PanBtn1 As System.Windows.Forms.Panel
    Friend WithEvents BtnPunt As System.Windows.Forms.Button
    Friend WithEvents BtnStor As System.Windows.Forms.Button
    Friend WithEvents BtnFoto As System.Windows.Forms.Button
    Friend WithEvents BtnColBattl As System.Windows.Forms.Button
    Friend WithEvents LblCorrelaz As System.Windows.Forms.Label
    Friend WithEvents CmbSotBtn As System.Windows.Forms.Button
    Friend WithEvents CmbSotLabel As System.Windows.Forms.Label
    Friend WithEvents ChkIndicAdatt As System.Windows.Forms.CheckBox
    Friend WithEvents PanTrkCompSot As System.Windows.Forms.Panel
    Friend WithEvents TrkCompSot As System.Windows.Forms.TrackBar
    Friend WithEvents PanTrkExtDur As System.Windows.Forms.Panel
    Friend WithEvents TrkExtDur As System.Windows.Forms.TrackBar
    Friend WithEvents BtnPropP As System.Windows.Forms.Button
    Friend WithEvents BtnPropM As System.Windows.Forms.Button
    Friend WithEvents BtnDurP2 As System.Windows.Forms.Button
    Friend WithEvents BtnDurP1 As System.Windows.Forms.Button
    Friend WithEvents BtnDurM2 As System.Windows.Forms.Button
End Class
