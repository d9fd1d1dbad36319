Imports System.IO

Partial Public Class FBattl
    Inherits System.Windows.Forms.Form

    ' Drawing tool chosen (0 none, 1 lines, 2 distances, 3 ABC texts, 4 Fibonacci), whether it is
    ' released after one drawing (its draw button), and the points clicked so far as date;price.
    Dim Strumento As Integer
    Dim StrumentoUnoSolo As Boolean
    Dim PuntiDisegno As New List(Of String())
    Private ReadOnly LivelliFibon() As Double = {0, 0.236, 0.382, 0.5, 0.618, 1}

#Region "Tendine"
    Private Sub CmbSot_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmbSotBtn.Click, CmbSotLabel.Click
        Abilita_Disabilita_Tendina(CmbSotPanel, CmbSotLabel, CmbSotBtn, CmbSotListBox)
    End Sub
    Private Sub CmbTracy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmbTracyBtn.Click, CmbTracyLabel.Click
        Abilita_Disabilita_Tendina(CmbTracyPanel, CmbTracyLabel, CmbTracyBtn, CmbTracyListBox)
    End Sub
    Private Sub CmbTempi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmbTempiBtn.Click, CmbTempiLabel.Click
        Abilita_Disabilita_Tendina(CmbTempiPanel, CmbTempiLabel, CmbTempiBtn, CmbTempiListBox)
    End Sub
    Private Sub CmbSottocicli_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmbSottocicliBtn.Click, CmbSottocicliLabel.Click
        CmbSottocicli_Abilita_Disabilita_Tendina()
    End Sub

    ''' <summary>The instrument is chosen: its battleplans are offered.</summary>
    Private Sub CmbSotListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbSotListBox.SelectedIndexChanged
        If CmbSotListBox.SelectedIndex < 0 Then Exit Sub
        NSot = CmbSotListBox.SelectedIndex + 1
        ' Clearing the selection lets the same item be chosen again next time.
        CmbSotListBox.SelectedIndex = -1
        CmbSotPanel.Visible = False
        CmbSotLabel.Text = NomeSot(NSot)
        Carica_Combo_Dati_Battleplan()
        If NBattl = 0 Then CmbTracyLabel.Text = "Battleplan"
        CmbTracyLabel.Visible = True
        CmbTracyBtn.Visible = True
        CmbTracyPanel.Visible = False
        Abilita_Disabilita_Tendina(CmbTracyPanel, CmbTracyLabel, CmbTracyBtn, CmbTracyListBox)
    End Sub

    ''' <summary>
    ''' The battleplan is chosen: its base duration and a scroll range from it, then the window is
    ''' started again on it (Avvia_Form_Battl(1) saves the window's data and draws the chart).
    ''' </summary>
    Private Sub CmbTracyListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbTracyListBox.SelectedIndexChanged
        If CmbTracyListBox.SelectedIndex < 0 Then Exit Sub
        NBattl = CmbTracyListBox.SelectedIndex + 1
        CmbTracyListBox.SelectedIndex = -1
        CmbTracyPanel.Visible = False
        DatiBattlForm(NForm, 1) = NSot
        DatiBattlForm(NForm, 2) = NBattl
        DatiBattlForm(NForm, 6) = DBattl(NSot, NBattl, 3)
        ' A range with minimum not below maximum makes Carica_Dati_Battleplan_sul_Form centre the
        ' scroll bar on the new duration.
        DatiBattlForm(NForm, 9) = 0 : DatiBattlForm(NForm, 10) = 0 : DatiBattlForm(NForm, 11) = 0
        ' A window that had no battleplan: one time, proportion 1.41, the instrument's colour.
        If Val(DatiBattlForm(NForm, 3) & "") < 1 Then DatiBattlForm(NForm, 3) = 1
        If Val(DatiBattlForm(NForm, 7) & "") < 1 Then DatiBattlForm(NForm, 7) = 1.41
        If Val(DatiBattlForm(NForm, 8) & "") = 0 Then DatiBattlForm(NForm, 8) = CRgb(19 + NSot)
        Avvia_Form_Battl(1)
        FMdi.Carica_Nomi_Sottostanti_Sui_TsBtn()
    End Sub

    ''' <summary>Tempi or subcycles chosen: the label takes the item and the matrix is rebuilt.</summary>
    Private Sub CmbTempi_Sottocicli_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbTempiListBox.SelectedIndexChanged, CmbSottocicliListBox.SelectedIndexChanged
        Dim Lista As ListBox = sender
        If Lista.SelectedIndex < 0 Then Exit Sub
        If Lista Is CmbTempiListBox Then CmbTempiLabel.Text = Lista.SelectedItem Else CmbSottocicliLabel.Text = Lista.SelectedItem
        Lista.SelectedIndex = -1
        Lista.Parent.Visible = False
        Ctrl_Dati_e_Carica_Grafico(1, 0)
    End Sub
#End Region

#Region "Pannelli"
    Private Sub BtnPanCancDisClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnPanCancDisClose.Click
        PanCancDisegni.Visible = False
    End Sub

    ''' <summary>A click on the snapshot hides it and redraws the live chart under it.</summary>
    Private Sub PicFotoGraf_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicFotoGraf.Click
        PicFotoGraf.Visible = False
        Ctrl_Dati_e_Carica_Grafico(0, 0)
    End Sub

    ''' <summary>The switch follows the box; the Click handler saves it and recalculates.</summary>
    Private Sub ChkIndicAdatt_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkIndicAdatt.CheckedChanged
        Indicatore(1, NForm, 0, 0) = ChkIndicAdatt.Checked
    End Sub

    ''' <summary>
    ''' The colour dialog starting from Colore; returns the colour chosen (Colore if cancelled) and
    ''' keeps the dialog's sixteen custom colours in ColPers between calls.
    ''' </summary>
    Private Function Scegli_Colore(ByVal Colore As Integer) As Integer
        Dim i As Integer
        Dim DlgColore As New System.Windows.Forms.ColorDialog
        ColPers(15) = CRgb(0)
        DlgColore.AllowFullOpen = True
        DlgColore.CustomColors = New Integer() {ColPers(0), ColPers(1), ColPers(2), ColPers(3), ColPers(4), ColPers(5), ColPers(6), ColPers(7), ColPers(8), ColPers(9), ColPers(10), ColPers(11), ColPers(12), ColPers(13), ColPers(14), ColPers(15)}
        DlgColore.ShowHelp = True
        ' Cancelling leaves Color at this starting value, so for a plain RGB value the colour
        ' comes back unchanged.
        DlgColore.Color = System.Drawing.ColorTranslator.FromOle(Colore)
        DlgColore.ShowDialog()
        ColPers(15) = CRgb(0)
        ' The dialog returns 16 custom colours, and all of them, including any the user added, are
        ' copied back before saving.
        For i = 0 To 15
            ColPers(i) = DlgColore.CustomColors(i)
        Next i
        Salva_Dati_Vari_Tab1()
        ' RGB packs red + green*256 + blue*65536, the OLE layout FromOle reads: red 255, green
        ' 128, blue 0 gives 33023.
        Return RGB(DlgColore.Color.R, DlgColore.Color.G, DlgColore.Color.B)
    End Function
#End Region

#Region "Strumenti di Disegno"
    ''' <summary>The four buttons of each tool: choose, colour, draw, delete all.</summary>
    Private Function Bottoni_Strumento(ByVal T As Integer) As Button()
        Return New Button()() {New Button() {BtnLinea, BtnLineaCol, BtnLineaDis, BtnLineaCanc}, New Button() {BtnDist, BtnDistCol, BtnDistDis, BtnDistCanc}, _
                               New Button() {BtnAbc, BtnAbcCol, BtnAbcDis, BtnAbcCanc}, New Button() {BtnFibon, BtnFibonCol, BtnFibonDis, BtnFibonCanc}}(T - 1)
    End Function

    Private Function Strumento_del_Bottone(ByVal Bottone As Object) As Integer
        For T As Integer = 1 To 4
            If Array.IndexOf(Bottoni_Strumento(T), Bottone) >= 0 Then Return T
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The drawings of a tool, in the layouts of the MArchivi loaders (1 flag, 2 OLE colour; row 0
    ''' column 0 the tool's colour, C0 of its table): lines and distances 3 date and 4 price of the
    ''' first point, 5 date and 6 price of the second; ABC texts 3 text, 4 date, 5 price; Fibonacci 3
    ''' date where the levels start, 4 price at 100%, 5 price at 0%.
    ''' </summary>
    Private Function Disegni_Strumento(ByVal T As Integer) As Object(,,)
        Return New Object() {LineeGrafBattl, DistGrafBattl, AbcGrafBattl, FibonGrafBattl}(T - 1)
    End Function

    Private Sub Salva_Disegno(ByVal T As Integer, ByVal N As Integer)
        Select Case T
            Case 1 : Salva_Dati_Linee(N, NForm)
            Case 2 : Salva_Dati_Distanze(N, NForm)
            Case 3 : Salva_Dati_Abc(N, NForm)
            Case 4 : Salva_Dati_Fibonacci(N, NForm)
        End Select
    End Sub

    Private Sub BtnStrumento_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLinea.Click, BtnDist.Click, BtnAbc.Click, BtnFibon.Click
        Dim T As Integer = Strumento_del_Bottone(sender)
        ' A second click on the chosen tool releases it.
        Scegli_Strumento(If(Strumento = T And Not StrumentoUnoSolo, 0, T), False)
    End Sub

    Private Sub BtnStrumentoDis_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLineaDis.Click, BtnDistDis.Click, BtnAbcDis.Click, BtnFibonDis.Click
        Scegli_Strumento(Strumento_del_Bottone(sender), True)
    End Sub

    Private Sub BtnStrumentoCol_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLineaCol.Click, BtnDistCol.Click, BtnAbcCol.Click, BtnFibonCol.Click
        Dim T As Integer = Strumento_del_Bottone(sender)
        Disegni_Strumento(T)(NForm, 0, 0) = Scegli_Colore(Disegni_Strumento(T)(NForm, 0, 0))
        Salva_Disegno(T, 0)
        CType(sender, Button).BackColor = ColorTranslator.FromOle(Disegni_Strumento(T)(NForm, 0, 0))
    End Sub

    Private Sub BtnStrumentoCanc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLineaCanc.Click, BtnDistCanc.Click, BtnAbcCanc.Click, BtnFibonCanc.Click
        Dim T As Integer = Strumento_del_Bottone(sender)
        Dim Nomi() As String = {"", "le linee", "le distanze", "le scritte ABC", "i Fibonacci"}
        If MessageBox.Show("Cancellare tutte " & Nomi(T) & " del Battleplan " & NForm & "?", "Cancella Disegni", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        Cancella_Disegni(T)
        Ctrl_Dati_e_Carica_Grafico(0, 0)
    End Sub

    ''' <summary>Switches off and saves every drawing of tool T in this window.</summary>
    Private Sub Cancella_Disegni(ByVal T As Integer)
        Dim Disegni As Object(,,) = Disegni_Strumento(T)
        For i As Integer = 1 To UBound(Disegni, 2)
            If Disegni(NForm, i, 1) = 1 Then
                Disegni(NForm, i, 1) = 0
                Salva_Disegno(T, i)
            End If
        Next
    End Sub

    ''' <summary>Chooses tool T (0 none), marks its button and drops the points clicked so far.</summary>
    Private Sub Scegli_Strumento(ByVal T As Integer, ByVal UnoSolo As Boolean)
        Dim Ridisegna As Boolean = PuntiDisegno.Count > 0
        Strumento = T
        StrumentoUnoSolo = UnoSolo
        PuntiDisegno.Clear()
        PanScritta.Visible = False
        For k As Integer = 1 To 4
            Bottoni_Strumento(k)(0).BackColor = If(k = T, Col(3), SystemColors.Control)
        Next
        ' Clears the mark of a first point left on the chart.
        If Ridisegna Then Ctrl_Dati_e_Carica_Grafico(0, 0)
    End Sub

    ''' <summary>
    ''' A click on the chart with a tool chosen: an ABC text opens the text panel at the point,
    ''' the other tools take two points.
    ''' </summary>
    Private Sub GrafBattl_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GrafBattl.MouseClick
        If Strumento = 0 Or GrafBattl.Image Is Nothing Then Exit Sub
        Dim X As Single = e.X * LargGraf / GrafBattl.Width
        Dim Y As Single = e.Y * AltGraf / GrafBattl.Height
        If Strumento = 3 Then PuntiDisegno.Clear()
        PuntiDisegno.Add(Punto_del_Mouse(X, Y))
        If Strumento = 3 Then
            Dim Scritte As Integer = 0
            For i As Integer = 1 To QtAbc
                If AbcGrafBattl(NForm, i, 1) = 1 Then Scritte += 1
            Next
            TxtScriveGrafico.Text = Chr(Asc("A") + Scritte Mod 3)
            PanScritta.Left = Math.Min(PanGraf.Left + e.X, ClientSize.Width - PanScritta.Width)
            PanScritta.Top = Math.Min(PanGraf.Top + e.Y, ClientSize.Height - PanScritta.Height)
            PanScritta.Visible = True
            PanScritta.BringToFront()
            TxtScriveGrafico.Focus()
        ElseIf PuntiDisegno.Count = 1 Then
            Using G As Graphics = Graphics.FromImage(GrafBattl.Image), Penna As New Pen(ColorTranslator.FromOle(Disegni_Strumento(Strumento)(NForm, 0, 0)), 2)
                G.DrawEllipse(Penna, X - 4, Y - 4, 8, 8)
            End Using
            GrafBattl.Invalidate()
        Else
            Dim P1() As String = PuntiDisegno(0), P2() As String = PuntiDisegno(1)
            If Strumento = 4 Then
                ' The levels start at the earlier of the two dates.
                Dim Inizio As String = If(Slot_Data(CDate(P2(0))) < Slot_Data(CDate(P1(0))), P2(0), P1(0))
                Aggiungi_Disegno(Strumento, New String() {Inizio, P1(1), P2(1)})
            Else
                Aggiungi_Disegno(Strumento, New String() {P1(0), P1(1), P2(0), P2(1)})
            End If
        End If
    End Sub

    Private Sub BtnScriveGrafico_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnScriveGrafico.Click
        ' ";" separates the stored fields and an empty field switches the drawing off.
        Dim Testo As String = Trim(Replace(TxtScriveGrafico.Text, ";", ","))
        If Testo = "" Or PuntiDisegno.Count = 0 Then Exit Sub
        PanScritta.Visible = False
        Aggiungi_Disegno(3, New String() {Testo, PuntiDisegno(0)(0), PuntiDisegno(0)(1)})
    End Sub

    Private Sub BtnClosePanScritta_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClosePanScritta.Click
        PanScritta.Visible = False
        PuntiDisegno.Clear()
    End Sub

    ''' <summary>
    ''' Stores a new drawing of tool T (fields from 3 on) in the tool's colour in the first free
    ''' slot, saves it and redraws; the draw button's tool is released after it.
    ''' </summary>
    Private Sub Aggiungi_Disegno(ByVal T As Integer, ByVal Campi() As String)
        Dim Tutti As New List(Of Object) From {1, Disegni_Strumento(T)(NForm, 0, 0)}
        Tutti.AddRange(Campi)
        Memorizza_Disegno(T, Tutti.ToArray())
        PuntiDisegno.Clear()
        If StrumentoUnoSolo Then Scegli_Strumento(0, False)
        Ctrl_Dati_e_Carica_Grafico(0, 0)
    End Sub

    ''' <summary>Fields 1 on of a drawing of tool T into the first free slot, saved.</summary>
    Private Sub Memorizza_Disegno(ByVal T As Integer, ByVal Campi() As Object)
        Dim Disegni As Object(,,) = Disegni_Strumento(T)
        For i As Integer = 1 To UBound(Disegni, 2)
            If Disegni(NForm, i, 1) <> 1 Then
                For k As Integer = 0 To UBound(Campi)
                    Disegni(NForm, i, k + 1) = Campi(k)
                Next
                Salva_Disegno(T, i)
                Exit Sub
            End If
        Next
        MessageBox.Show("Non c'è più posto: cancellare prima un disegno dello stesso tipo.")
    End Sub
#End Region

#Region "Punti del Grafico"
    ''' <summary>
    ''' Date (of the nearest slot) and price of a point of the chart image, as stored: FormatDataOra
    ''' and the instrument's decimals.
    ''' </summary>
    Friend Function Punto_del_Mouse(ByVal X As Single, ByVal Y As Single) As String()
        Dim Slot As Integer = CInt(Math.Round(XIni + X / LargGraf * (XFin - XIni)))
        Dim Prezzo As Double = PMin + (AltGraf - 20 - Y) / (AltGraf - 40) * (PMax - PMin)
        Return New String() {Format(Data_Slot(DBattl(NSot, NBattl, 2), Slot), FormatDataOra), Format(Prezzo, DecSot(NSot))}
    End Function

    ''' <summary>The point of the chart image of a stored date and price.</summary>
    Friend Function Pixel_del_Punto(ByVal Data As String, ByVal Prezzo As String) As PointF
        Dim D As Date
        Date.TryParse(Data, D)
        Return New PointF(XPix(Slot_Data(D)), YPix(Val(Replace(Prezzo, ",", "."))))
    End Function

    ''' <summary>
    ''' Slot of a date on the chart's timeframe: between two bars in proportion, past the newest
    ''' bar counted on in bars of the timeframe as Data_Slot does, before the oldest at the oldest.
    ''' </summary>
    Private Function Slot_Data(ByVal D As Date) As Double
        Dim Tf As Integer = DBattl(NSot, NBattl, 2)
        Dim Da As Integer = QtMaxStor - QtaDatiStor(Tf) + 1
        Dim A As Integer = QtMaxStor
        If D >= Data_Slot(Tf, A) Then A = QtMaxStor + 1 : Da = QtMaxStor
        If D <= Data_Slot(Tf, Da) Then Return Da
        ' Dates grow with the slot: halves the range down to two neighbouring slots.
        Do While A - Da > 1
            Dim M As Integer = (Da + A) \ 2
            If Data_Slot(Tf, M) <= D Then Da = M Else A = M
        Loop
        Return Da + (D - Data_Slot(Tf, Da)).TotalMinutes / (Data_Slot(Tf, A) - Data_Slot(Tf, Da)).TotalMinutes * (A - Da)
    End Function

    ''' <summary>The drawings of this window over the chart, at their dates and prices.</summary>
    Private Sub Disegna_Oggetti_Grafici(ByVal G As Graphics, ByVal Tf As Integer)
        Using Fnt As New Font("Arial", 8), FntAbc As New Font("Arial", 11, FontStyle.Bold)
            For T As Integer = 1 To 4
                Dim D As Object(,,) = Disegni_Strumento(T)
                Bottoni_Strumento(T)(1).BackColor = ColorTranslator.FromOle(D(NForm, 0, 0))
                For i As Integer = 1 To UBound(D, 2)
                    If D(NForm, i, 1) <> 1 Then Continue For
                    Using Penna As New Pen(ColorTranslator.FromOle(D(NForm, i, 2)), 2), Pennello As New SolidBrush(Penna.Color)
                        Select Case T
                            Case 1, 2
                                Dim P1 As PointF = Pixel_del_Punto(D(NForm, i, 3), D(NForm, i, 4))
                                Dim P2 As PointF = Pixel_del_Punto(D(NForm, i, 5), D(NForm, i, 6))
                                If T = 2 Then Penna.DashStyle = Drawing2D.DashStyle.Dash
                                G.DrawLine(Penna, P1, P2)
                                If T = 2 Then
                                    ' The size: price change, in per cent, and the time between.
                                    Dim Pr1 As Double = Val(Replace(D(NForm, i, 4), ",", ".")), Pr2 As Double = Val(Replace(D(NForm, i, 6), ",", "."))
                                    Dim Testo As String = Format(Pr2 - Pr1, DecSot(NSot)) & If(Pr1 <> 0, " (" & Format((Pr2 - Pr1) / Pr1 * 100, "0.00") & "%)", "") & " " & _
                                                          Testo_Durata((CDate(D(NForm, i, 5)) - CDate(D(NForm, i, 3))).Duration())
                                    G.DrawString(Testo, Fnt, Pennello, (P1.X + P2.X) / 2 + 4, (P1.Y + P2.Y) / 2 - 14)
                                End If
                            Case 3
                                Dim P As PointF = Pixel_del_Punto(D(NForm, i, 4), D(NForm, i, 5))
                                Dim Misura As SizeF = G.MeasureString(CStr(D(NForm, i, 3)), FntAbc)
                                G.DrawString(CStr(D(NForm, i, 3)), FntAbc, Pennello, P.X - Misura.Width / 2, P.Y - Misura.Height / 2)
                            Case 4
                                Dim X0 As Single = Pixel_del_Punto(D(NForm, i, 3), D(NForm, i, 4)).X
                                Dim Pr1 As Double = Val(Replace(D(NForm, i, 4), ",", ".")), Pr2 As Double = Val(Replace(D(NForm, i, 5), ",", "."))
                                Penna.Width = 1
                                For Each Liv As Double In LivelliFibon
                                    Dim Prezzo As Double = Pr2 + (Pr1 - Pr2) * Liv
                                    G.DrawLine(Penna, X0, YPix(Prezzo), LargGraf, YPix(Prezzo))
                                    G.DrawString(Format(Liv * 100, "0.0") & "% " & Format(Prezzo, DecSot(NSot)), Fnt, Pennello, X0 + 2, YPix(Prezzo) - 13)
                                Next
                        End Select
                    End Using
                Next
            Next
        End Using
    End Sub
#End Region

#Region "Importa ed Esporta"
    Private Sub BtnImpExp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnImpExp.Click
        ' Closed, the panel shows only this button, which sits inside it.
        If PanImpExp.Width > BtnImpExp.Width + 4 Then
            PanImpExp.Width = BtnImpExp.Width + 4
        Else
            PanImpExp.Width = BtnExp.Left + BtnExp.Width + 4
            PanImpExp.BringToFront()
        End If
    End Sub

    Private Sub BtnExp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnExp.Click
        SaveFileDialog1.FileName = "Battl " & NForm & " " & CmbSotLabel.Text & " " & CmbTracyLabel.Text & ".txt"
        SaveFileDialog1.Filter = "Battleplan (*.txt)|*.txt|All files (*.*)|*.*"
        SaveFileDialog1.Title = "Esporta Battleplan"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Or SaveFileDialog1.FileName = "" Then Exit Sub
        Esporta_Battleplan(SaveFileDialog1.FileName)
    End Sub

    Private Sub BtnImp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnImp.Click
        Using Dlg As New OpenFileDialog With {.Filter = "Battleplan (*.txt)|*.txt|All files (*.*)|*.*", .Title = "Importa Battleplan"}
            If Dlg.ShowDialog() <> DialogResult.OK Or Dlg.FileName = "" Then Exit Sub
            Importa_Battleplan(Dlg.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' This window's battleplan as text: "B;" and DatiBattlForm fields 0 to 25, "I;" and the
    ''' switches 1 to QtIndicatori (1 on), then one line per drawing, its tool's letter (L, D, A, F)
    ''' and its stored fields from 1, as in the archives.
    ''' </summary>
    Private Sub Esporta_Battleplan(ByVal NomeFile As String)
        Dim k As Integer
        Using W As New StreamWriter(NomeFile)
            Dim Campi As New List(Of String) From {"B"}
            For k = 0 To QtaDatiBattlForm
                Campi.Add(DatiBattlForm(NForm, k) & "")
            Next
            W.WriteLine(String.Join(";", Campi))
            Campi = New List(Of String) From {"I"}
            For k = 1 To QtIndicatori
                Campi.Add(If(Indicatore(k, NForm, 0, 0) = True, "1", "0"))
            Next
            W.WriteLine(String.Join(";", Campi))
            For T As Integer = 1 To 4
                Dim Disegni As Object(,,) = Disegni_Strumento(T)
                For i As Integer = 1 To UBound(Disegni, 2)
                    If Disegni(NForm, i, 1) <> 1 Then Continue For
                    Campi = New List(Of String) From {"LDAF".Substring(T - 1, 1)}
                    For k = 1 To UBound(Disegni, 3)
                        Campi.Add(Disegni(NForm, i, k) & "")
                    Next
                    W.WriteLine(String.Join(";", Campi))
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Reads a file written by Esporta_Battleplan into this window in place of its battleplan,
    ''' switches and drawings, saves them and starts the window again on it.
    ''' </summary>
    Private Sub Importa_Battleplan(ByVal NomeFile As String)
        Dim Righe() As String = File.ReadAllLines(NomeFile)
        If Righe.Length < 2 OrElse Not Righe(0).StartsWith("B;") OrElse Not Righe(1).StartsWith("I;") Then
            MessageBox.Show("Il file non contiene un Battleplan.")
            Exit Sub
        End If
        Dim Campi() As String = Split(Righe(0), ";")
        For k As Integer = 0 To QtaDatiBattlForm
            DatiBattlForm(NForm, k) = Campi(k + 1)
        Next
        Campi = Split(Righe(1), ";")
        For k As Integer = 1 To QtIndicatori
            Indicatore(k, NForm, 0, 0) = (Campi(k) = "1")
            Indicatore(k, NForm, 0, 1) = False
            Salva_Dati_Indicatori(k, NForm)
        Next
        For T As Integer = 1 To 4
            Cancella_Disegni(T)
        Next
        For Each Riga As String In Righe.Skip(2)
            Campi = Split(Riga, ";")
            Memorizza_Disegno("LDAF".IndexOf(Campi(0)) + 1, Campi.Skip(1).ToArray())
        Next
        Avvia_Form_Battl(1)
        FMdi.Carica_Nomi_Sottostanti_Sui_TsBtn()
    End Sub
#End Region

End Class
