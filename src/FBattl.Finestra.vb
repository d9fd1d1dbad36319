' Partial form class for one battleplan window. Its slot NForm indexes the shared tables
' CoordFormBattl and DatiBattlForm. Carica_Dati_Form restores the window's position and size, and
' Salva_Coordinate_Form_Visibile writes them back. Carica_Dati_Battleplan_sul_Form fills the
' labels, scroll bars and track bars from the slot's fields and then builds the plan matrix. The
' drawing helpers paint highlight outlines straight onto the form surface through CreateGraphics,
' so anything repainted over them erases them.
Partial Public Class FBattl
    Inherits System.Windows.Forms.Form

    Const WM_NCLBUTTONDOWN As Long = &HA1
    Const MOUSEEVENTF_MIDDLEUP = &H40

    Dim NForm As Integer
    Dim NSot As Integer
    Dim NBattl As Integer
    Dim ColorBattl As Integer

    Dim BloccoEsecFormBattl As Boolean

    'Disattiva il Doppio Click che ridurrebbe ad icona la Form aperta
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        ' The two middle-button events are injected first, and the original message is still
        ' passed to the base handler unchanged, so title-bar drags keep their normal handling.
        If m.Msg = WM_NCLBUTTONDOWN Then
            mouse_event(MOUSEEVENTF_MIDDLEDOWN, 0, 0, 0, 1)
            mouse_event(MOUSEEVENTF_MIDDLEUP, 0, 0, 0, 1)
        End If
        MyBase.DefWndProc(m)
    End Sub

    Public Sub Disegna_BordoFocus()
        Dim Board As Graphics
        Dim Penna As Pen
        Dim F As Form
        ' Repainting every MDI child whose name has "Battl" at index 1, such as "FBattl", erases
        ' the yellow frame left on whichever battleplan window had it before.
        For Each F In FMdi.MdiChildren
            If F.Name.Substring(1, 5) = "Battl" Then
                F.Refresh()
            End If
        Next
        Penna = New Pen(Color.Yellow, 3)
        Board = CreateGraphics()
        With Board
            ' Width and Height are the outer form size, so the large subtractions shrink the frame
            ' to sit inside the borders and title bar.
            .DrawRectangle(Penna, 1, 1, Width - 19, Height - 42)
        End With
        Penna.Dispose() : Board.Dispose()
    End Sub

    Private Sub Salva_Coordinate_Form_Visibile()
        Dim Visibile As Integer = 1
        ' Visibility is saved as 1 together with the current bounds, in the same slot that
        ' Carica_Dati_Form reads.
        Salva_Dati_Coord_Form_Dei_Battleplan(NForm, Visibile, Me.Top, Me.Left, Me.Height, Me.Width)
    End Sub

    Private Sub Carica_Dati_Form()
        Me.Top = CoordFormBattl(NForm, 2)
        Me.Left = CoordFormBattl(NForm, 3)
        ' MinimumSize is set before Height and Width, so a stored size smaller than the minimum is
        ' raised to it instead of being applied.
        Me.MinimumSize = New Size(FBattlWidthMin, FBattlHeightMin)
        Me.Height = CoordFormBattl(NForm, 4)
        Me.Width = CoordFormBattl(NForm, 5)
    End Sub

    Private Sub Carica_Dati_Battleplan_sul_Form()
        Dim Tempi As Integer
        Dim ExtraDur As Integer
        Dim Prop As Double
        Dim Dur As Integer
        Dim Tf As Integer
        Dim Sottoc As Integer
        Dim Tend As Integer
        Dim Durata_pre As String
        Dim Parti As Object
        Dim Y As Integer
        Dim X As Integer
        Dim Pivot_Y As String
        Dim Pivot_X As String
        Dim Delta_Pointer As Integer

        ' The flag stays True while the controls below are set and is cleared only after the
        ' matrix is built.
        BloccoEsecFormBattl = True

        NSot = DatiBattlForm(NForm, 1)
        NBattl = DatiBattlForm(NForm, 2)
        ColorBattl = DatiBattlForm(NForm, 8)
        If NSot <> 0 And NBattl <> 0 Then

            ' The duration stored in field 6 is copied into the battleplan table before the combos
            ' are loaded from it.
            DBattl(NSot, NBattl, 7) = DatiBattlForm(NForm, 6)

            Carica_Combo_Sottostanti()
            Carica_Combo_Dati_Battleplan()

            CmbSotLabel.Text = NomeSot(NSot)
            CmbTracyLabel.Text = DBattl(NSot, NBattl, 1)
            CmbTempiLabel.Text = "Tempi " & DatiBattlForm(NForm, 3)
            CmbSottocicliLabel.Text = "SottoCicli " & DatiBattlForm(NForm, 4)

            TxtTend.Text = "Tend. " & DatiBattlForm(NForm, 5)

            Durata_pre = ""
            Dur = DatiBattlForm(NForm, 6)
            Calcola_Tempo(Dur, Durata_pre)
            TxtDur.Text = "Dur. " & Durata_pre

            ' The stored proportion uses a dot, and it is shown with a comma, e.g. "1.5" becomes
            ' "Prop. 1,5".
            TxtProp.Text = "Prop. " & Replace(DatiBattlForm(NForm, 7), ".", ",")

            ' Fields 9, 10 and 11 are the saved minimum, value and maximum of the horizontal bar.
            ' They are rejected if the maximum is not above the minimum or the value falls outside
            ' them.
            If Val(DatiBattlForm(NForm, 11)) <= Val(DatiBattlForm(NForm, 9)) Or Val(DatiBattlForm(NForm, 10)) < Val(DatiBattlForm(NForm, 9)) Or Val(DatiBattlForm(NForm, 10)) > Val(DatiBattlForm(NForm, 11)) Then
                HScGraf.Minimum = 9
                ' Fallback range: with a duration of 100 and a MargGraf of 20, Maximum is 140 and
                ' Value is 70.
                HScGraf.Maximum = DatiBattlForm(NForm, 6) + (2 * MargGraf(NBattl))
                HScGraf.Value = Int(HScGraf.Maximum / 2)
            Else
                HScGraf.Minimum = DatiBattlForm(NForm, 9)
                HScGraf.Maximum = DatiBattlForm(NForm, 11)
                HScGraf.Value = DatiBattlForm(NForm, 10)
                Pivot_X = ""
                Pivot_Y = ""
                X = 0
                Delta_Pointer = 0
                Tf = DBattl(NSot, NBattl, 2)
                If DatiBattlForm(NForm, 21) <> "" Then
                    ' Field 21 must hold two parts separated by a space; with only one part,
                    ' Parti(1) throws.
                    Parti = Split(DatiBattlForm(NForm, 21), " ")
                    Pivot_X = Trim(Parti(0))
                    Pivot_Y = Trim(Parti(1))
                    ' Scans history from the newest entry backwards over the stored count for this
                    ' timeframe, stopping at the first match on both fields.
                    For Y = QtMaxStor To QtMaxStor - QtaDatiStor(Tf) + 1 Step -1
                        If Stor(NSot, Tf, Y, 1) = Pivot_X Then
                            If Stor(NSot, Tf, Y, 2) = Pivot_Y Then
                                X = Y
                                GoTo 20
                            End If
                        End If
                    Next
20:
                    If X <> 0 Then
                        ' Delta_Pointer counts how many entries the pivot lies behind the newest
                        ' one. A match at QtMaxStor, or no match at all, leaves it 0 and the bar
                        ' unmoved.
                        Delta_Pointer = QtMaxStor - X
                    End If
                    If Delta_Pointer <> 0 Then
                        ' The bar shifts forward by the delta, e.g. Value 50 and delta 10 give 60
                        ' when Maximum is 200. If the result would pass Maximum minus 9, the bar
                        ' jumps to Maximum instead.
                        If HScGraf.Value + Delta_Pointer <= HScGraf.Maximum - 9 Then
                            HScGraf.Value = HScGraf.Value + Delta_Pointer
                        Else
                            HScGraf.Value = HScGraf.Maximum
                        End If
                    End If
                End If
            End If

            VScGraf.Minimum = 1
            VScGraf.Maximum = 20
            ' Only stored values from 1 to 11 are accepted; anything else falls back to 6.
            If DatiBattlForm(NForm, 19) < VScGraf.Minimum Or DatiBattlForm(NForm, 19) > (VScGraf.Maximum - 9) Then
                VScGraf.Value = 6
            Else
                VScGraf.Value = DatiBattlForm(NForm, 19)
            End If

            TrkExtDur.Minimum = 0
            TrkExtDur.Maximum = 6
            ' Extra duration outside 0 to 6 falls back to 0.
            If DatiBattlForm(NForm, 13) >= TrkExtDur.Minimum And DatiBattlForm(NForm, 13) <= TrkExtDur.Maximum Then
                TrkExtDur.Value = DatiBattlForm(NForm, 13)
            Else
                TrkExtDur.Value = TrkExtDur.Minimum
            End If

            TrkCompSot.Minimum = 1
            TrkCompSot.Maximum = 5
            ' Values outside 1 to 5 fall back to 2.
            If DatiBattlForm(NForm, 16) < TrkCompSot.Minimum Or DatiBattlForm(NForm, 16) > TrkCompSot.Maximum Then
                TrkCompSot.Value = 2
            Else
                TrkCompSot.Value = DatiBattlForm(NForm, 16)
            End If

        End If

        ' The matrix is built from the raw fields even when the underlying or battleplan index is
        ' 0 and the controls were skipped.
        Tempi = DatiBattlForm(NForm, 3)
        Sottoc = DatiBattlForm(NForm, 4)
        Tend = DatiBattlForm(NForm, 5)
        Dur = DatiBattlForm(NForm, 6)
        Prop = DatiBattlForm(NForm, 7)
        ExtraDur = DatiBattlForm(NForm, 13)
        Crea_Matrice_Battleplan(NForm, Tempi, Sottoc, Tend, Dur, ExtraDur, Prop)

        BloccoEsecFormBattl = False
    End Sub

    Private Sub Disegna_Tutti_i_Bordi_Oggetti()
        Dim ColoreBordo As Integer
        Dim Top As Integer
        Dim Left As Integer
        Dim Height As Integer
        Dim Width As Integer

        ' Col(4) is packed into an OLE colour integer here, and Disegna_Contorni turns it back
        ' with ColorTranslator.FromOle.
        ColoreBordo = RGB(Col(4).R, Col(4).G, Col(4).B)

        ' Each box spans from the label's left edge to the button's right edge and uses the
        ' button's top and height. For example, a label at 10 and a 20-wide button at 100 give a
        ' width of 111.
        Top = CmbSotBtn.Top
        Left = CmbSotLabel.Left
        Height = CmbSotBtn.Height
        Width = CmbSotBtn.Left + CmbSotBtn.Width - CmbSotLabel.Left + 1
        Disegna_Contorni(Top, Left, Height, Width, ColoreBordo)

        Top = CmbTracyBtn.Top
        Left = CmbTracyLabel.Left
        Height = CmbTracyBtn.Height
        Width = CmbTracyBtn.Left + CmbTracyBtn.Width - CmbTracyLabel.Left + 1
        Disegna_Contorni(Top, Left, Height, Width, ColoreBordo)

        Top = CmbTempiBtn.Top
        Left = CmbTempiLabel.Left
        Height = CmbTempiBtn.Height
        Width = CmbTempiBtn.Left + CmbTempiBtn.Width - CmbTempiLabel.Left + 1
        Disegna_Contorni(Top, Left, Height, Width, ColoreBordo)

        Top = CmbSottocicliBtn.Top
        Left = CmbSottocicliLabel.Left
        Height = CmbSottocicliBtn.Height
        Width = CmbSottocicliBtn.Left + CmbSottocicliBtn.Width - CmbSottocicliLabel.Left + 1
        Disegna_Contorni(Top, Left, Height, Width, ColoreBordo)

        Top = CmbInd1Btn.Top
        Left = CmbInd1Label.Left
        Height = CmbInd1Btn.Height
        Width = CmbInd1Btn.Left + CmbInd1Btn.Width - CmbInd1Label.Left + 1
        Disegna_Contorni(Top, Left, Height, Width, ColoreBordo)

        Top = CmbInd2Btn.Top
        Left = CmbInd2Label.Left
        Height = CmbInd2Btn.Height
        Width = CmbInd2Btn.Left + CmbInd2Btn.Width - CmbInd2Label.Left + 1
        Disegna_Contorni(Top, Left, Height, Width, ColoreBordo)

        ' The plus/minus pairs are framed from the minus button's left edge to the plus button's
        ' right edge.
        Top = BtnTendM.Top
        Left = BtnTendM.Left
        Height = BtnTendM.Height
        Width = BtnTendP.Left + BtnTendP.Width - BtnTendM.Left + 1
        Disegna_Contorni(Top, Left, Height, Width, ColoreBordo)

        Top = BtnDurM2.Top
        Left = BtnDurM2.Left
        Height = BtnDurM2.Height
        Width = BtnDurP2.Left + BtnDurP2.Width - BtnDurM2.Left + 1
        Disegna_Contorni(Top, Left, Height, Width, ColoreBordo)

        Top = BtnPropM.Top
        Left = BtnPropM.Left
        Height = BtnPropM.Height
        Width = BtnPropP.Left + BtnPropP.Width - BtnPropM.Left + 1
        Disegna_Contorni(Top, Left, Height, Width, ColoreBordo)

    End Sub

    Private Sub Disegna_Contorni(ByVal CTop As Integer, ByVal CLeft As Integer, ByVal CHeight As Integer, ByVal CWidth As Integer, ByVal ColorBox As Integer)
        Dim Penna As Pen
        Dim Spessore As Integer
        Dim Board As Graphics
        Spessore = 1
        Board = CreateGraphics()
        Penna = New Pen(ColorTranslator.FromOle(ColorBox), Spessore)
        With Board
            ' The rectangle starts one pixel up and left of the given corner and is one pixel
            ' taller, so its outline sits just outside the controls it frames.
            .DrawRectangle(Penna, CLeft - 1, CTop - 1, CWidth, CHeight + 1)
        End With
        Penna.Dispose() : Board.Dispose()
    End Sub


End Class
