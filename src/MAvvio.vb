Imports System.IO

Module MAvvio

#Region "Impostazioni e Dati del Programma"
    ''' <summary>
    ''' en-US gives "US", every other culture "IT"; the formats follow, for Format() of the history
    ''' dates and times.
    ''' </summary>
    Public Sub Impostazioni_Internazionali()
        If Globalization.CultureInfo.CurrentCulture.Name = "en-US" Then
            ImpInternaz = "US"
            FormatData = "MM/dd/yy"
            FormatOra = "hh:mm tt"
        Else
            ImpInternaz = "IT"
            FormatData = "dd/MM/yy"
            FormatOra = "HH:mm"
        End If
        FormatDataOra = FormatData & " " & FormatOra
    End Sub

    ''' <summary>
    ''' The program's fixed data, and the sizes of every table that other code indexes.
    ''' </summary>
    Public Sub Dati_Programma()
        Dim S, B As Integer

        ReleasePrg = "3.0"
        IPServer = My.Settings.IPServer
        PortaServerSock = My.Settings.PortaServerSock
        Archivi = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "Archivi") & Path.DirectorySeparatorChar

        QtSot = 7
        NomeSot = New String() {"", "FTSE MIB", "DAX", "EURO STOXX", "BUND", "S&P 500", "NASDAQ", "EUR/USD"}
        NomeSotSQL = New String() {"", "FTSEMIB", "DAX", "ESTX50", "BUND", "SP500", "NASDAQ", "EURUSD"}
        DecSot = New String() {"", "0", "0.0", "0", "0.00", "0.00", "0.00", "0.0000"}
        DecSotYGraf = New String() {"", "0", "0", "0", "0.0", "0", "0", "0.000"}

        QtTF = 5
        NomeTF = New String() {"", "1m", "5m", "15m", "1h", "1d"}
        QtMaxStor = 5000
        QtTpDatiSto = 4
        QtaDatiStor = New Integer() {0, 1000, 1000, 1000, 1000, 1000}
        QtMinDatiSql = New Integer() {0, 200, 200, 200, 200, 200}

        QtFormBattl = 24
        QtaDatiBattlForm = 25
        QtIndicatori = 46
        QtLineeDistanza = 10
        QtAbc = 10
        QtFibonacci = 10

        FBattlWidthMin = 600
        FBattlHeightMin = 270
        FBattlWidthMax = 1900
        FBattlHeightMax = 1100

        ' Catalogue of the battleplans of every instrument: 1 name, 2 timeframe, 3 base duration
        ' in bars, 4 and 5 the least and greatest duration, 7 the current duration.
        QtBattl = 14
        Dim NomeB() As String = {"", "Annuale", "Semestrale", "Trimestrale", "Mensile", "Bisettimanale", "Settimanale", _
                                 "Bigiornaliero", "Giornaliero", "Semigiornaliero", "Biorario", "Orario", _
                                 "Orario 1m", "Mezz'ora", "Quarto d'ora"}
        Dim TfB() As Integer = {0, 5, 5, 5, 5, 4, 4, 3, 3, 2, 2, 2, 1, 1, 1}
        Dim DurB() As Integer = {0, 252, 126, 63, 42, 90, 45, 72, 36, 54, 48, 32, 60, 30, 32}
        ReDim DBattl(QtSot, QtBattl, 7)
        ReDim MargGraf(QtBattl)
        For B = 1 To QtBattl
            MargGraf(B) = Int(DurB(B) / 4)
            For S = 1 To QtSot
                DBattl(S, B, 1) = NomeB(B)
                DBattl(S, B, 2) = TfB(B)
                DBattl(S, B, 3) = DurB(B)
                DBattl(S, B, 4) = Math.Max(16, Int(DurB(B) / 2))
                DBattl(S, B, 5) = DurB(B) * 2
                DBattl(S, B, 7) = DurB(B)
            Next
        Next

        ReDim Stor(QtSot, QtTF, QtMaxStor, QtTpDatiSto)
        ReDim UltimiRec(QtSot, QtTF, QtTpDatiSto)
        ReDim SotRT(QtSot, 4)
        ReDim CtrlAggSotTfUltRec(QtSot, QtTF)
        ReDim MForm(QtFormBattl)
        For B = 0 To QtFormBattl
            MForm(B) = False
        Next
        ReDim Indicatore(QtIndicatori, QtFormBattl, 5, QtMaxStor)
        ReDim LineeGrafBattl(QtFormBattl, QtLineeDistanza, 6)
        ReDim DistGrafBattl(QtFormBattl, QtLineeDistanza, 6)
        ReDim AbcGrafBattl(QtFormBattl, QtAbc, 5)
        ReDim FibonGrafBattl(QtFormBattl, QtFibonacci, 5)
        ReDim MBattl(QtFormBattl, 0)
        ReDim MBattlCoord(QtFormBattl, 0)
        ReDim Col(19 + QtSot)
        ReDim CRgb(19 + QtSot)
        ReDim CInd(QtIndicatori)
    End Sub
#End Region

#Region "Colori"
    ''' <summary>
    ''' Fills Col, CRgb and CInd for the combination CombColori: 0 dark, 1 light. 0 back, 1 fore,
    ''' 2 warning, 3 normal, 4 frame, 5 chart back, 6 grid, 7 closes, 8 day lines, 9 second
    ''' history line, 10 pointer, 11 update LED, 19 text on coloured buttons, 20 on one per
    ''' instrument.
    ''' </summary>
    Public Sub Carica_Colori()
        Dim i As Integer
        If CombColori = 1 Then
            Col(0) = Color.FromArgb(236, 236, 236)
            Col(1) = Color.Black
            Col(4) = Color.FromArgb(120, 120, 120)
            Col(5) = Color.White
            Col(6) = Color.FromArgb(220, 220, 220)
            Col(7) = Color.FromArgb(20, 20, 120)
            Col(8) = Color.FromArgb(190, 190, 190)
            Col(9) = Color.FromArgb(120, 120, 200)
            Col(10) = Color.Black
        Else
            Col(0) = Color.FromArgb(54, 61, 65)
            Col(1) = Color.White
            Col(4) = Color.FromArgb(150, 160, 165)
            Col(5) = Color.FromArgb(30, 34, 37)
            Col(6) = Color.FromArgb(60, 66, 70)
            Col(7) = Color.FromArgb(235, 235, 235)
            Col(8) = Color.FromArgb(90, 96, 100)
            Col(9) = Color.FromArgb(140, 150, 210)
            Col(10) = Color.Yellow
        End If
        Col(2) = Color.Red
        Col(3) = Color.LimeGreen
        Col(11) = Color.Orange
        For i = 12 To 18
            Col(i) = Col(1)
        Next
        Col(19) = Color.Black
        Dim ColSot() As Color = {Color.Gold, Color.LightSkyBlue, Color.LightGreen, Color.Plum, Color.Orange, Color.Aquamarine, Color.LightPink}
        For i = 1 To QtSot
            Col(19 + i) = ColSot((i - 1) Mod ColSot.Length)
        Next
        For i = 0 To UBound(Col)
            CRgb(i) = ColorTranslator.ToOle(Col(i))
        Next
        Dim ColInd() As Color = {Color.Orange, Color.DeepSkyBlue, Color.Magenta, Color.LimeGreen, Color.Gold, Color.Tomato}
        For i = 0 To QtIndicatori
            CInd(i) = ColorTranslator.ToOle(ColInd(i Mod ColInd.Length))
        Next
    End Sub

    ''' <summary>
    ''' FMdi's colour button: switches the combination, saves it and recolours what is open.
    ''' </summary>
    Public Sub Cambia_Colori_di_Base()
        BloccoCambioColore = True
        If CombColori = 1 Then CombColori = 0 Else CombColori = 1
        Salva_Dati_Vari_Tab2()
        Carica_Colori()
        FLogin.BackColor = Col(0)
        FLogin.ForeColor = Col(1)
        FMdi.Carica_Nomi_Sottostanti_Sui_TsBtn()
        For Each F As Form In FMdi.MdiChildren
            If TypeOf F Is FBattl Then
                CType(F, FBattl).Ricolora()
            Else
                F.BackColor = Col(0)
                F.ForeColor = Col(1)
            End If
        Next
        BloccoCambioColore = False
    End Sub
#End Region

#Region "Avvio"
    ''' <summary>
    ''' Both login buttons: loads the archives and the history, opens the main window with the plan
    ''' windows saved as open, and hides the login window.
    ''' </summary>
    Public Sub Avvio(ByVal StrSock As String)
        Dim N As Integer

        BloccoAvvio = True
        ProgBarrLoginValue = 0
        FLogin.ProgressBar1.Value = 0
        FLogin.LblAvanzAvvio.Text = "Caricamento Archivi"
        Ritardo(50)

        Carica_Dati_Coord_Form_Dei_Battleplan()
        Carica_Dati_Battleplan_dei_Form()
        Carica_Dati_Indicatori()
        Carica_Dati_Linee()
        Carica_Dati_Distanze()
        Carica_Dati_Abc()
        Carica_Dati_Fibonacci()
        ProgBarrLoginValue = 10
        FLogin.ProgressBar1.Value = ProgBarrLoginValue

        If OnLine Then
            Carica_Tutti_Storico_Sql()
        Else
            Carica_Storico_Offline()
        End If

        FLogin.LblAvanzAvvio.Text = "Apertura Battleplan"
        If StrSock = "" Then StrSock = " Cycles Navigator  V." & ReleasePrg & "   OffLine"
        FMdi.Text = StrSock
        FMdi.Show()
        FMdi.Carica_Nomi_Sottostanti_Sui_TsBtn()

        ' The plan windows left open are reopened through their own toolbar buttons.
        For N = 1 To QtFormBattl
            If CoordFormBattl(N, 1) = 1 Then
                For Each Barra As ToolStrip In New ToolStrip() {FMdi.ToolStrip1, FMdi.ToolStrip2}
                    If Barra.Items.ContainsKey("TSBtn" & N) Then Barra.Items("TSBtn" & N).PerformClick()
                Next
            End If
        Next

        If OnLine Then Avvia_Scarico_Sql_Quotazioni_Sottostanti_Realtime()

        FLogin.ProgressBar1.Value = FLogin.ProgressBar1.Maximum
        BloccoAvvio = False
        FLogin.Hide()
    End Sub

    ''' <summary>Waits the given milliseconds while window messages keep being handled.</summary>
    Public Sub Ritardo(ByVal Millisecondi As Integer)
        Dim Fine As Date = Now.AddMilliseconds(Millisecondi)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop While Now < Fine
    End Sub

    ''' <summary>The duration text shown after "Dur. ": the number of bars.</summary>
    Public Sub Calcola_Tempo(ByVal N As Integer, ByRef Testo As String)
        Testo = CStr(N)
    End Sub
#End Region

End Module
