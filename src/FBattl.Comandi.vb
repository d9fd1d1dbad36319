' Handles the battleplan form's command buttons and track bars: each handler changes a value in
' shared arrays indexed by the current form, series and plan (DBattl, DatiBattlForm,
' CoordFormBattl and the drawing arrays), then calls Ctrl_Dati_e_Carica_Grafico so the chart is
' rebuilt from that state. The four duration buttons share one pattern: step DBattl(...,7) within
' the limits held in slots 4 and 5, show the new duration, recompute active indicators, then
' redraw. Other handlers flip display flags in DatiBattlForm, save a scaled JPEG snapshot of the
' chart, switch the form between an enlarged size and its stored bounds, or open a panel listing
' the drawn lines, distances, ABC labels and Fibonacci levels.
Partial Public Class FBattl
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------------------------
    Dim FBattlIngrandita As Boolean

    '------------------------------------------------------------------------------
    Private Sub BtnDurM2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDurM2.Click
        Dim Dur, i As Integer
        Dim DurIn As String
        ' Large step; BtnDurM1 is the same handler with Passo = 1. The decrease is applied only
        ' when a full step still leaves the value at or above the minimum in slot 4, so a partial
        ' step is refused, not clamped. Example: minimum 20, current 25: 25 >= 30 fails and the
        ' value stays 25, while BtnDurM1 would take it to 24.
        Dim Passo As Integer = 10
        '---------------------------------------------------------
        If DBattl(NSot, NBattl, 7) >= (DBattl(NSot, NBattl, 4) + Passo) Then DBattl(NSot, NBattl, 7) = DBattl(NSot, NBattl, 7) - Passo
        DurIn = ""
        ' Dur is read back after the optional change, so the label shows the value actually stored
        ' even when the step was refused; DurIn is cleared first and then shown as Calcola_Tempo
        ' leaves it.
        Dur = DBattl(NSot, NBattl, 7)
        Calcola_Tempo(Dur, DurIn)
        TxtDur.Text = "Dur. " + DurIn

        Ritardo(1)
        ' Indicators are recomputed only when entry 1 is set; for each other active indicator the
        ' flag at (i, NForm, 0, 1) is cleared before Calcola_Tutti_Indicatori runs.
        If Indicatore(1, NForm, 0, 0) = True Then
            For i = 2 To QtIndicatori
                If Indicatore(i, NForm, 0, 0) = True Then Indicatore(i, NForm, 0, 1) = False
                ' Pending window messages are processed on every pass, active indicator or not, so
                ' the form keeps repainting during the loop.
                Application.DoEvents()
            Next i
            Calcola_Tutti_Indicatori(NForm, NSot, NBattl)
        End If
        ' The duration handlers and the extension track bar redraw with arguments (1, 1), the
        ' display toggles with (0, 0).
        Ctrl_Dati_e_Carica_Grafico(1, 1)
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub BtnDurM1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDurM1.Click
        Dim Dur, i As Integer
        Dim DurIn As String
        ' Single-unit step down under the same bound rule as BtnDurM2, so it can reach exactly the
        ' minimum in slot 4.
        Dim Passo As Integer = 1
        '---------------------------------------------------------
        If DBattl(NSot, NBattl, 7) >= (DBattl(NSot, NBattl, 4) + Passo) Then DBattl(NSot, NBattl, 7) = DBattl(NSot, NBattl, 7) - Passo
        DurIn = ""
        Dur = DBattl(NSot, NBattl, 7)
        Calcola_Tempo(Dur, DurIn)
        TxtDur.Text = "Dur. " + DurIn

        Ritardo(1)
        If Indicatore(1, NForm, 0, 0) = True Then
            For i = 2 To QtIndicatori
                If Indicatore(i, NForm, 0, 0) = True Then Indicatore(i, NForm, 0, 1) = False
                Application.DoEvents()
            Next i
            Calcola_Tutti_Indicatori(NForm, NSot, NBattl)
        End If
        Ctrl_Dati_e_Carica_Grafico(1, 1)
    End Sub
    '------------------------------------------------------------------------
    Private Sub BtnDurP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDurP1.Click
        Dim Dur, i As Integer
        Dim DurIn As String
        ' The increase mirrors the decrease: it is applied only if the result stays at or below
        ' the maximum in slot 5.
        Dim Passo As Integer = 1
        '--------------------------------------------------------
        If DBattl(NSot, NBattl, 7) <= (DBattl(NSot, NBattl, 5) - Passo) Then DBattl(NSot, NBattl, 7) = DBattl(NSot, NBattl, 7) + Passo
        DurIn = ""
        Dur = DBattl(NSot, NBattl, 7)
        Calcola_Tempo(Dur, DurIn)
        TxtDur.Text = "Dur. " + DurIn
        Ritardo(1)
        If Indicatore(1, NForm, 0, 0) = True Then
            For i = 2 To QtIndicatori
                If Indicatore(i, NForm, 0, 0) = True Then Indicatore(i, NForm, 0, 1) = False
                Application.DoEvents()
            Next i
            Calcola_Tutti_Indicatori(NForm, NSot, NBattl)
        End If
        Ctrl_Dati_e_Carica_Grafico(1, 1)
    End Sub
    '------------------------------------------------------------------
    Private Sub BtnDurP2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDurP2.Click
        Dim Dur, i As Integer
        Dim DurIn As String
        ' Example: maximum 100, current 95: 95 <= 90 fails, so this button leaves it at 95 while
        ' BtnDurP1 (95 <= 99) moves it to 96.
        Dim Passo As Integer = 10
        '------------------------------------------------------------
        If DBattl(NSot, NBattl, 7) <= (DBattl(NSot, NBattl, 5) - Passo) Then DBattl(NSot, NBattl, 7) = DBattl(NSot, NBattl, 7) + Passo
        DurIn = ""
        Dur = DBattl(NSot, NBattl, 7)
        Calcola_Tempo(Dur, DurIn)
        TxtDur.Text = "Dur. " + DurIn
        Ritardo(1)
        If Indicatore(1, NForm, 0, 0) = True Then
            For i = 2 To QtIndicatori
                If Indicatore(i, NForm, 0, 0) = True Then Indicatore(i, NForm, 0, 1) = False
                Application.DoEvents()
            Next i
            Calcola_Tutti_Indicatori(NForm, NSot, NBattl)
        End If
        Ctrl_Dati_e_Carica_Grafico(1, 1)
    End Sub
    '------------------------------------------------------------------
    Private Sub TrkExtDur_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrkExtDur.Scroll

        ' While BloccoEsecFormBattl is True, moving the bar does not redraw the chart.
        If BloccoEsecFormBattl = True Then Exit Sub

        Ctrl_Dati_e_Carica_Grafico(1, 1)

    End Sub
    '-------------------------------------------------------------
    Private Sub TrkCompSot_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrkCompSot.Scroll

        If BloccoEsecFormBattl = True Then Exit Sub

        ' Redraws with (0, 0), unlike the extension bar above.
        Ctrl_Dati_e_Carica_Grafico(0, 0)

    End Sub
    '-----------------------------------------------------------------
    Private Sub BtnCancBattl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancBattl.Click
        Avvia_Cancellazione_Tutti_Dati_Battleplan()
    End Sub
    '--------------------------------------------------------------------------------------
    Private Sub BtnPunt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPunt.Click
        ' Toggles slot 22 between 0 and 1 and redraws; any other stored value is left unchanged
        ' and no redraw happens.
        If DatiBattlForm(NForm, 22) = 0 Then
            DatiBattlForm(NForm, 22) = 1
            Ctrl_Dati_e_Carica_Grafico(0, 0)
        ElseIf DatiBattlForm(NForm, 22) = 1 Then
            DatiBattlForm(NForm, 22) = 0
            Ctrl_Dati_e_Carica_Grafico(0, 0)
        Else
        End If
    End Sub
    '-------------------------------------------------------------------------------------
    Private Sub BtnColBattl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnColBattl.Click
        ' Lets the user pick the chart colour.
        ColorBattl = Scegli_Colore(ColorBattl)
        ' Redraw so the colour chosen in the dialog takes effect at once.
        Ctrl_Dati_e_Carica_Grafico(0, 0)
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub BtnStor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStor.Click
        ' Cycles slot 23 through 0, 1, 2 and back to 0; an unexpected value is reset to 0, so the
        ' cycle resumes from a known state.
        Select Case DatiBattlForm(NForm, 23)
            Case 0 : DatiBattlForm(NForm, 23) = 1
            Case 1 : DatiBattlForm(NForm, 23) = 2
            Case 2 : DatiBattlForm(NForm, 23) = 0
            Case Else
                DatiBattlForm(NForm, 23) = 0
        End Select
        Ctrl_Dati_e_Carica_Grafico(0, 0)
    End Sub
    '------------------------------------------------------------------------------------------
    Private Sub BtnFoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFoto.Click
        Dim cimg As Bitmap
        Dim fgr As Graphics
        Dim Tf As Integer = DBattl(NSot, NBattl, 2)
        ' The picture box is laid exactly over the chart panel so the captured image covers the
        ' same area the user sees.
        PicFotoGraf.Top = PanGraf.Top
        PicFotoGraf.Left = PanGraf.Left
        PicFotoGraf.Height = PanGraf.Height
        PicFotoGraf.Width = PanGraf.Width
        PicFotoGraf.BorderStyle = BorderStyle.None
        ' The old image is kept until the new one is assigned and only then disposed, so the
        ' picture box never holds a disposed bitmap.
        Dim FotoPrec As Image = PicFotoGraf.Image
        PicFotoGraf.Image = copyRect(PanGraf, New RectangleF(0, 0, PicFotoGraf.Width, PicFotoGraf.Height))
        If FotoPrec IsNot Nothing Then FotoPrec.Dispose()
        PicFotoGraf.Visible = True
        ' The capture is scaled to the minimum form size; this scaled copy, not the on-screen
        ' image, is what gets saved.
        cimg = New Bitmap(FBattlWidthMin, FBattlHeightMin)
        fgr = Graphics.FromImage(cimg)
        fgr.DrawImage(PicFotoGraf.Image, 0, 0, FBattlWidthMin, FBattlHeightMin)
        fgr.Dispose()
        ' Default name starts with the current date and time with slashes and colons turned into
        ' dots, since Windows file names cannot contain those characters, followed by the selected
        ' combo texts and the time-frame name.
        SaveFileDialog1.FileName = Replace(Replace(Format(Now, FormatDataOra), "/", "."), ":", ".") + " " + CmbSotLabel.Text + " " + CmbTracyLabel.Text + " " + CmbTempiLabel.Text + " " + CmbSottocicliLabel.Text + " Tf " + NomeTF(Tf)
        SaveFileDialog1.Filter = "Pictures (*.jpg)|*.jpg|All files (*.*)|*.*"
        SaveFileDialog1.Title = "Salva Foto Battleplan"
        ' cimg is disposed on every exit path: cancel, empty name, or after saving.
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then cimg.Dispose() : Exit Sub
        If SaveFileDialog1.FileName = "" Then cimg.Dispose() : Exit Sub
        ' The file is written as JPEG whatever filter or extension the user picked.
        cimg.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
        cimg.Dispose()
        Exit Sub
    End Sub
    '------------------------------------------------------------------
    Private Sub BtnMaxResize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMaxResize.Click
        Dim AltFMdi, LargFMdi As Integer
        ' Layout is suspended and the chart, scroll bars and labels hidden while the size changes,
        ' so they are not redrawn at intermediate sizes.
        Me.SuspendLayout()
        '----------------------------------------------------------
        GrafBattl.Visible = False
        HScGraf.Visible = False
        VScGraf.Visible = False
        LblDataInizCiclo.Visible = False
        LblDataCicloInizDa.Visible = False
        LblDataFineCiclo.Visible = False
        LblTermineAlCiclo.Visible = False
        LblCoord.Visible = False
        LblDescCorrelaz.Visible = False
        LblCorrelaz.Visible = False
        '-----------------------------------------------
        If FBattlIngrandita = False Then
            ' Enlarging: if the MDI parent is smaller than the maximum size the form fits inside
            ' it with a margin, otherwise it takes the maximum less a margin. Example: parent
            ' height 900 and FBattlHeightMax 1000 give a height of 760.
            Me.Top = 5
            Me.Left = 5
            AltFMdi = FMdi.Height
            LargFMdi = FMdi.Width
            If AltFMdi < FBattlHeightMax Then Me.Height = FMdi.Height - 140 Else Me.Height = FBattlHeightMax - 70
            If LargFMdi < FBattlWidthMax Then Me.Width = FMdi.Width - 45 Else Me.Width = FBattlWidthMax - 60
            ' FBattlIngrandita records which state the form is now in, so successive clicks
            ' alternate between enlarged and restored.
            FBattlIngrandita = True
        Else
            ' Restoring uses the bounds stored for this form in CoordFormBattl slots 2 to 5: top,
            ' left, height, width.
            Me.Top = CoordFormBattl(NForm, 2)
            Me.Left = CoordFormBattl(NForm, 3)
            Me.Height = CoordFormBattl(NForm, 4)
            Me.Width = CoordFormBattl(NForm, 5)
            FBattlIngrandita = False
        End If
        Me.ResumeLayout()
        '-----------------------------------------------------------------
        Me.Focus()
        ' Every control hidden above is shown again, whatever its visibility was before the click.
        GrafBattl.Visible = True
        '----------------------------------------------------------------
        HScGraf.Visible = True
        VScGraf.Visible = True
        LblDataInizCiclo.Visible = True
        LblDataCicloInizDa.Visible = True
        LblDataFineCiclo.Visible = True
        LblTermineAlCiclo.Visible = True
        '----------------------------------------------------------------
        LblCoord.Visible = True
        LblDescCorrelaz.Visible = True
        LblCorrelaz.Visible = True
        ' The focus border is drawn last, once the form has its new size and its controls are
        ' visible.
        Disegna_BordoFocus()
    End Sub
    '----------------------------------------------------------
    Private Sub BtnGiorni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGiorni.Click
        ' Any nonzero value in slot 24 becomes 0, so this toggle, unlike those for slots 22 and
        ' 25, always redraws.
        If DatiBattlForm(NForm, 24) = 0 Then
            DatiBattlForm(NForm, 24) = 1
        Else
            DatiBattlForm(NForm, 24) = 0
        End If
        Ctrl_Dati_e_Carica_Grafico(0, 0)
    End Sub
    '---------------------------------------------------------------------
    Private Sub BtnComandi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnComandi.Click
        ' Same two-state rule as BtnPunt, applied to slot 25: values other than 0 and 1 are left
        ' alone without a redraw.
        If DatiBattlForm(NForm, 25) = 0 Then
            DatiBattlForm(NForm, 25) = 1
            Ctrl_Dati_e_Carica_Grafico(0, 0)
        ElseIf DatiBattlForm(NForm, 25) = 1 Then
            DatiBattlForm(NForm, 25) = 0
            Ctrl_Dati_e_Carica_Grafico(0, 0)
        Else
        End If
    End Sub
    '----------------------------------------------------------------------------------
    Private Sub BtnCancDisegni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancDisegni.Click
        Inizializza_PanCancDisegni()
    End Sub
    '-----------------------------------------------------------------------------------
    Private Sub Inizializza_PanCancDisegni()
        Dim i, AltezzaRiga As Integer
        AltezzaRiga = 12
        ' The panel covers the whole form and, anchored on all four sides, resizes with it while
        ' open.
        PanCancDisegni.Top = 0
        PanCancDisegni.Left = 0
        PanCancDisegni.Height = Me.Height
        PanCancDisegni.Width = Me.Width
        PanCancDisegni.BackColor = Col(0)
        PanCancDisegni.Visible = True
        PanCancDisegni.BringToFront()
        PanCancDisegni.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
        ' Grids form a two-by-two block: lines top-left, distances below them, Fibonacci to the
        ' right of lines and ABC below Fibonacci; the close button is aligned to the right edge of
        ' the ABC grid.
        DataGridLinee.Top = 5
        DataGridLinee.Left = 15
        DataGridLinee.Height = 135
        DataGridLinee.Width = 295
        DataGridDist.Top = DataGridLinee.Top + DataGridLinee.Height + 5
        DataGridDist.Left = DataGridLinee.Left
        DataGridDist.Height = 135
        DataGridDist.Width = 295
        DataGridFibon.Top = DataGridLinee.Top
        DataGridFibon.Left = DataGridLinee.Left + DataGridLinee.Width + 15
        DataGridFibon.Height = 135
        DataGridFibon.Width = 190
        DataGridAbc.Top = DataGridDist.Top
        DataGridAbc.Left = DataGridFibon.Left
        DataGridAbc.Height = 135
        DataGridAbc.Width = 295
        BtnPanCancDisClose.Top = DataGridLinee.Top
        BtnPanCancDisClose.Left = DataGridAbc.Left + DataGridAbc.Width - BtnPanCancDisClose.Width
        BtnPanCancDisClose.FlatStyle = FlatStyle.Flat
        BtnPanCancDisClose.FlatAppearance.BorderColor = Col(0)
        ' Rows and columns are cleared first so reopening the panel rebuilds each grid instead of
        ' adding to old content.
        DataGridLinee.Rows.Clear()
        DataGridLinee.Columns.Clear()
        DataGridDist.Rows.Clear()
        DataGridDist.Columns.Clear()
        DataGridAbc.Rows.Clear()
        DataGridAbc.Columns.Clear()
        DataGridFibon.Rows.Clear()
        DataGridFibon.Columns.Clear()
        ' RowTemplate.Height is set before RowCount because new rows take their height from the
        ' template. Each grid gets 11 rows: row 0 is the title, rows 1 to 10 list entries.
        DataGridLinee.RowTemplate.Height = AltezzaRiga
        DataGridLinee.RowCount = 11
        DataGridLinee.ColumnCount = 2
        ' 30 plus 261 pixels fits within the 295-pixel grid width; the Fibonacci grid uses 30 plus
        ' 156 within 190.
        DataGridLinee.Columns(0).Width = 30
        DataGridLinee.Columns(1).Width = 261
        DataGridLinee.DefaultCellStyle.Font = New Font("Calibri", 8)
        DataGridLinee.RowHeadersVisible = False
        DataGridLinee.ColumnHeadersVisible = False
        DataGridDist.RowTemplate.Height = AltezzaRiga
        DataGridDist.RowCount = 11
        DataGridDist.ColumnCount = 2
        DataGridDist.Columns(0).Width = 30
        DataGridDist.Columns(1).Width = 261
        DataGridDist.DefaultCellStyle.Font = New Font("Calibri", 8)
        DataGridDist.RowHeadersVisible = False
        DataGridDist.ColumnHeadersVisible = False
        DataGridAbc.RowTemplate.Height = AltezzaRiga
        DataGridAbc.RowCount = 11
        DataGridAbc.ColumnCount = 2
        DataGridAbc.Columns(0).Width = 30
        DataGridAbc.Columns(1).Width = 261
        DataGridAbc.DefaultCellStyle.Font = New Font("Calibri", 8)
        DataGridAbc.RowHeadersVisible = False
        DataGridAbc.ColumnHeadersVisible = False
        DataGridFibon.RowTemplate.Height = AltezzaRiga
        DataGridFibon.RowCount = 11
        DataGridFibon.ColumnCount = 2
        DataGridFibon.Columns(0).Width = 30
        DataGridFibon.Columns(1).Width = 156
        DataGridFibon.DefaultCellStyle.Font = New Font("Calibri", 8)
        DataGridFibon.RowHeadersVisible = False
        DataGridFibon.ColumnHeadersVisible = False
        ' Row 0 carries the spaced-out title in column 1, and both its cells are coloured as a
        ' header.
        DataGridLinee.Item(1, 0).Value = "        L I N E E   "
        DataGridDist.Item(1, 0).Value = "         D I S T A N Z E   "
        DataGridAbc.Item(1, 0).Value = "          S C R I T T E    A B C   "
        DataGridFibon.Item(1, 0).Value = "        F I B O N A C C I   "
        DataGridLinee.Item(0, 0).Style.BackColor = Color.DodgerBlue
        DataGridLinee.Item(1, 0).Style.BackColor = Color.DodgerBlue
        DataGridDist.Item(0, 0).Style.BackColor = Color.DodgerBlue
        DataGridDist.Item(1, 0).Style.BackColor = Color.DodgerBlue
        DataGridAbc.Item(0, 0).Style.BackColor = Color.DodgerBlue
        DataGridAbc.Item(1, 0).Style.BackColor = Color.DodgerBlue
        DataGridFibon.Item(0, 0).Style.BackColor = Color.DodgerBlue
        DataGridFibon.Item(1, 0).Style.BackColor = Color.DodgerBlue
        ' Row i shows drawing i; only entries whose slot 1 equals 1 are written, so other rows
        ' stay blank. Lines and distances share QtLineeDistanza as their count.
        For i = 1 To QtLineeDistanza
            If LineeGrafBattl(NForm, i, 1) = 1 Then
                ' Text joins slots 3 to 6 of the entry, with a dash between the first pair and the
                ' second.
                DataGridLinee.Item(1, i).Value = LineeGrafBattl(NForm, i, 3) & " " & LineeGrafBattl(NForm, i, 4) & " - " & LineeGrafBattl(NForm, i, 5) & " " & LineeGrafBattl(NForm, i, 6)
                ' Column 0 becomes a colour swatch converted from the OLE colour value stored in
                ' slot 2.
                DataGridLinee.Item(0, i).Style.BackColor = System.Drawing.ColorTranslator.FromOle(LineeGrafBattl(NForm, i, 2))
            End If
            If DistGrafBattl(NForm, i, 1) = 1 Then
                DataGridDist.Item(1, i).Value = DistGrafBattl(NForm, i, 3) & " " & DistGrafBattl(NForm, i, 4) & " - " & DistGrafBattl(NForm, i, 5) & " " & DistGrafBattl(NForm, i, 6)
                DataGridDist.Item(0, i).Style.BackColor = System.Drawing.ColorTranslator.FromOle(DistGrafBattl(NForm, i, 2))
            End If
        Next i
        For i = 1 To QtAbc
            If AbcGrafBattl(NForm, i, 1) = 1 Then
                ' ABC rows show only slots 3 and 4, with no dash.
                DataGridAbc.Item(1, i).Value = AbcGrafBattl(NForm, i, 3) & " " & AbcGrafBattl(NForm, i, 4)
                DataGridAbc.Item(0, i).Style.BackColor = System.Drawing.ColorTranslator.FromOle(AbcGrafBattl(NForm, i, 2))
            End If
        Next i
        For i = 1 To QtFibonacci
            If FibonGrafBattl(NForm, i, 1) = 1 Then
                ' Fibonacci rows show slots 4 and 5, skipping slot 3.
                DataGridFibon.Item(1, i).Value = FibonGrafBattl(NForm, i, 4) & " - " & FibonGrafBattl(NForm, i, 5)
                DataGridFibon.Item(0, i).Style.BackColor = System.Drawing.ColorTranslator.FromOle(FibonGrafBattl(NForm, i, 2))
            End If
        Next i
        ' The panel's buttons are created only after all four grids are filled.
        Crea_Btn_PanCancDisegni()
    End Sub
    '------------------------------------------------------------------------------------
End Class
