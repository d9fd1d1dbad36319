' Handles the chart form's indicator controls: two home-made drop-downs of checkable entries, one
' for sub-cycles and one checkbox for the adaptive indicator, plus the step buttons and
' double-click resets for the trend, proportion and duration boxes. Each drop-down is a panel
' wrapping a list box that is toggled, sized to its row count and framed by hand. Picking a list
' entry maps its text to an indicator number and writes the on/off state into the shared
' Indicatore array for the current NForm. It then saves that state with Salva_Dati_Indicatori and
' computes the indicator with Calcola_Indicatori when it is turned on. Every handler finishes by
' calling Ctrl_Dati_e_Carica_Grafico, so the chart always reflects the new settings.
Partial Public Class FBattl
    Inherits System.Windows.Forms.Form

    Private Const MOUSEEVENTF_MIDDLEDOWN = &H20
    ''' <summary>
    ''' Set back to False at the end of each click on the first indicator list.
    ''' </summary>
    Private BloccoCmbChkList As Boolean     'gestisce il problema della combolist che si ri-apre dopo click

    ''' <summary>
    ''' Shows or hides the sub-cycle drop-down on each call; it computes the layout only when
    ''' opening, so changes to the item list take effect the next time it opens.
    ''' </summary>
    Private Sub CmbSottocicli_Abilita_Disabilita_Tendina()
        If Not CmbSottocicliPanel.Visible Then
            CmbSottocicliPanel.Visible = True
            CmbSottocicliPanel.BringToFront()    'Forza l'oggetto a stare in primo piano
            ' The panel drops from the label by one button height, less one pixel, so its top edge
            ' overlaps the bottom edge of the button row.
            CmbSottocicliPanel.Top = CmbSottocicliLabel.Top + CmbSottocicliBtn.Height - 1
            CmbSottocicliPanel.Left = CmbSottocicliLabel.Left - 1
            ' Height fits every row with no scrolling, plus one pixel above and below for the
            ' frame: 5 items of ItemHeight 16 give 5*16+2 = 82.
            CmbSottocicliPanel.Height = (CmbSottocicliListBox.Items.Count * CmbSottocicliListBox.ItemHeight) + 2
            ' Width runs from one pixel left of the label to one pixel past the button's right
            ' edge, so the open list spans the whole combo.
            CmbSottocicliPanel.Width = CmbSottocicliBtn.Left - CmbSottocicliPanel.Left + CmbSottocicliBtn.Width + 1
            CmbSottocicliPanel.BorderStyle = BorderStyle.None

            ' The list sits at (1,1) and is two pixels narrower and shorter than the panel,
            ' leaving a one-pixel ring where the frame is drawn.
            CmbSottocicliListBox.Top = 1
            CmbSottocicliListBox.Left = 1
            CmbSottocicliListBox.Height = CmbSottocicliListBox.Items.Count * CmbSottocicliListBox.ItemHeight
            CmbSottocicliListBox.Width = CmbSottocicliPanel.Width - 2
            CmbSottocicliListBox.BorderStyle = BorderStyle.None

            Dim Spessore As Integer = 1
            Dim Objscreen As Graphics
            Objscreen = CmbSottocicliPanel.CreateGraphics
            Dim PennaBordo As New Pen(ColorTranslator.FromOle(&HFF), Spessore)
            ' DrawRectangle outlines width+1 by height+1 pixels, so Width-1 and Height-1 keep the
            ' one-pixel frame inside the panel.
            Objscreen.DrawRectangle(PennaBordo, 0, 0, CmbSottocicliPanel.Width - 1, CmbSottocicliPanel.Height - 1)
            Objscreen.Dispose() : PennaBordo.Dispose()
        Else
            CmbSottocicliPanel.Visible = False
        End If

    End Sub
    'CREA INDICATORI--------------------------------------------------------
    Private Sub ChkIndicAdatt_Click(sender As Object, e As EventArgs) Handles ChkIndicAdatt.Click
        ' Flag slot (n, NForm, 0, 0) records whether indicator n is switched on; indicator 1 is
        ' tied to this checkbox.
        If ChkIndicAdatt.Checked = True Then
            Indicatore(1, NForm, 0, 0) = True
        Else
            Indicatore(1, NForm, 0, 0) = False
        End If
        Salva_Dati_Indicatori(1, NForm)

        ' Runs whether the box was checked or cleared. It clears slot (…,0,1) of every enabled
        ' indicator from 2 to QtIndicatori, the same slot the list handlers clear when switching
        ' an indicator off, before everything is recomputed below.
        For NInd As Integer = 2 To QtIndicatori
            If Indicatore(NInd, NForm, 0, 0) = True Then
                Indicatore(NInd, NForm, 0, 1) = False
            End If
            ' Lets the form process pending messages on each pass, so the UI stays responsive
            ' while the loop runs.
            Application.DoEvents()
        Next
        Calcola_Tutti_Indicatori(NForm, NSot, NBattl)
        Ctrl_Dati_e_Carica_Grafico(0, 0)
    End Sub
    
    Private Sub CmbInd1CheckList_Click(sender As Object, e As EventArgs) Handles CmbInd1CheckList.Click
        ' Relies on a selected row. With SelectedIndex at -1, GetItemCheckState raises an argument
        ' exception.
        Dim Stato As CheckState = CmbInd1CheckList.GetItemCheckState(CmbInd1CheckList.SelectedIndex)
        Dim Ind As Integer
        Dim Voce As String

        ' Each click flips the clicked row's own check, so one click anywhere on the row toggles
        ' it.
        If Stato = CheckState.Checked Then
            CmbInd1CheckList.SetItemCheckState(CmbInd1CheckList.SelectedIndex, CheckState.Unchecked)
        Else
            CmbInd1CheckList.SetItemCheckState(CmbInd1CheckList.SelectedIndex, CheckState.Checked)
        End If
        ' Comparison binds tighter than And, so this reads BloccoEsecFormBattl And (BloccoAvvio =
        ' False). In that state the check mark still flips, but no indicator data is changed and
        ' the chart is not reloaded.
        If BloccoEsecFormBattl And BloccoAvvio = False Then Exit Sub
        Voce = CmbInd1CheckList.SelectedItem
        ' The text is read before the selection is cleared. From here on, states are read by fixed
        ' row position, so the list's row order must match the positions 0 to 9 used below.
        CmbInd1CheckList.SelectedIndex = -1
        ' Each case follows one pattern. When checked, it sets the indicator's flag, saves it and
        ' computes only that indicator. When unchecked, it clears both flag slots and saves, with
        ' no computation. For example, "Media St.2 (1/4)" is indicator 11, read from row 2.
        Select Case Voce
            Case "Volumi"
                Ind = 5
                Stato = CmbInd1CheckList.GetItemCheckState(0)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Media St.1 (1/2)"
                Ind = 10
                Stato = CmbInd1CheckList.GetItemCheckState(1)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Media St.2 (1/4)"
                Ind = 11
                Stato = CmbInd1CheckList.GetItemCheckState(2)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Media St.3 (1/8)"
                Ind = 12
                Stato = CmbInd1CheckList.GetItemCheckState(3)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Media St.4 (1/16)"
                Ind = 13
                Stato = CmbInd1CheckList.GetItemCheckState(4)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Vel.Cicl.1 (1/2)"
                Ind = 20
                Stato = CmbInd1CheckList.GetItemCheckState(5)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Vel.Cicl.2 (1/4)"
                Ind = 21
                Stato = CmbInd1CheckList.GetItemCheckState(6)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Vel.Cicl.3 (1/8)"
                Ind = 22
                Stato = CmbInd1CheckList.GetItemCheckState(7)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Iperc./Iperv."
                Ind = 26
                Stato = CmbInd1CheckList.GetItemCheckState(8)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Bande Oscillaz."
                Ind = 28
                Stato = CmbInd1CheckList.GetItemCheckState(9)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            ' Text not listed here changes no indicator, but the chart below is still reloaded.
            Case Else

        End Select
        ' Reached only when the early exit above was not taken.
        BloccoCmbChkList = False
        ' Reloads with arguments (0, 0), as after any change in indicator selection.
        Ctrl_Dati_e_Carica_Grafico(0, 0)
    End Sub

    ''' <summary>
    ''' The button and the label both open the same drop-down, so a click anywhere on the combo
    ''' toggles it.
    ''' </summary>
    Private Sub CmbInd1Btn_Click(sender As Object, e As EventArgs) Handles CmbInd1Btn.Click
        CmbInd1_Abilita_Disabilita_Tendina()
    End Sub


    Private Sub CmbInd1Label_Click(sender As Object, e As EventArgs) Handles CmbInd1Label.Click
        CmbInd1_Abilita_Disabilita_Tendina()
    End Sub
    ''' <summary>
    ''' Same layout and frame as the sub-cycle drop-down, sized to the rows of CmbInd2CheckList's
    ''' counterpart, the first indicator list.
    ''' </summary>
    Private Sub CmbInd1_Abilita_Disabilita_Tendina()
        If Not CmbInd1Panel.Visible Then
            CmbInd1Panel.Visible = True
            CmbInd1Panel.BringToFront()    'Forza l'oggetto a stare in primo piano
            CmbInd1Panel.Top = CmbInd1Label.Top + CmbInd1Btn.Height - 1
            CmbInd1Panel.Left = CmbInd1Label.Left - 1
            CmbInd1Panel.Height = (CmbInd1CheckList.Items.Count * CmbInd1CheckList.ItemHeight) + 2
            CmbInd1Panel.Width = CmbInd1Btn.Left - CmbInd1Panel.Left + CmbInd1Btn.Width + 1
            CmbInd1Panel.BorderStyle = BorderStyle.None

            CmbInd1CheckList.Top = 1
            CmbInd1CheckList.Left = 1
            CmbInd1CheckList.Height = CmbInd1CheckList.Items.Count * CmbInd1CheckList.ItemHeight
            CmbInd1CheckList.Width = CmbInd1Panel.Width - 2
            CmbInd1CheckList.BorderStyle = BorderStyle.None

            Dim Spessore As Integer = 1
            Dim Objscreen As Graphics
            Objscreen = CmbInd1Panel.CreateGraphics
            Dim PennaBordo As New Pen(ColorTranslator.FromOle(&HFF), Spessore)
            Objscreen.DrawRectangle(PennaBordo, 0, 0, CmbInd1Panel.Width - 1, CmbInd1Panel.Height - 1)
            Objscreen.Dispose() : PennaBordo.Dispose()
        Else
            CmbInd1Panel.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Works like the first list's handler, but for indicators 30 to 46. It does not touch
    ''' BloccoCmbChkList.
    ''' </summary>
    Private Sub CmbInd2CheckList_Click(sender As Object, e As EventArgs) Handles CmbInd2CheckList.Click
        Dim Stato As CheckState = CmbInd2CheckList.GetItemCheckState(CmbInd2CheckList.SelectedIndex)
        Dim Ind As Integer
        Dim Voce As String

        If Stato = CheckState.Checked Then
            CmbInd2CheckList.SetItemCheckState(CmbInd2CheckList.SelectedIndex, CheckState.Unchecked)
        Else
            CmbInd2CheckList.SetItemCheckState(CmbInd2CheckList.SelectedIndex, CheckState.Checked)
        End If

        ' Same precedence as in the first list: the row's check flips, but the data stays
        ' unchanged while the early exit applies.
        If BloccoEsecFormBattl And BloccoAvvio = False Then Exit Sub
        Voce = CmbInd2CheckList.SelectedItem
        CmbInd2CheckList.SelectedIndex = -1
        ' Rows 0 to 8 of this list must stay in the order of these cases, because each case reads
        ' its state by position. For example, "Oscill. Centr.2" is indicator 41, read from row 6.
        Select Case Voce
            Case "Media Cen.1 (1/2)"
                Ind = 30
                Stato = CmbInd2CheckList.GetItemCheckState(0)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Media Cen.2 (1/4)"
                Ind = 31
                Stato = CmbInd2CheckList.GetItemCheckState(1)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Media Cen.3 (1/8)"
                Ind = 32
                Stato = CmbInd2CheckList.GetItemCheckState(2)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Media Cen.4 (1/16)"
                Ind = 33
                Stato = CmbInd2CheckList.GetItemCheckState(3)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Velocità Centr.1"
                Ind = 36
                Stato = CmbInd2CheckList.GetItemCheckState(4)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Oscill. Centr.1"
                Ind = 40
                Stato = CmbInd2CheckList.GetItemCheckState(5)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Oscill. Centr.2"
                Ind = 41
                Stato = CmbInd2CheckList.GetItemCheckState(6)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Oscill. Centr.3"
                Ind = 42
                Stato = CmbInd2CheckList.GetItemCheckState(7)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            Case "Indicatore Centr."
                Ind = 46
                Stato = CmbInd2CheckList.GetItemCheckState(8)
                If Stato = CheckState.Checked Then
                    Indicatore(Ind, NForm, 0, 0) = True
                    Salva_Dati_Indicatori(Ind, NForm)
                    Calcola_Indicatori(Ind, NForm, NSot, NBattl)
                Else
                    Indicatore(Ind, NForm, 0, 0) = False
                    Indicatore(Ind, NForm, 0, 1) = False
                    Salva_Dati_Indicatori(Ind, NForm)
                End If
            ' An unlisted entry leaves every indicator unchanged and only reloads the chart.
            Case Else

        End Select
        Ctrl_Dati_e_Carica_Grafico(0, 0)
    End Sub
    Private Sub CmbInd2Btn_Click(sender As Object, e As EventArgs) Handles CmbInd2Btn.Click
        CmbInd2_Abilita_Disabilita_Tendina()
    End Sub
    Private Sub CmbInd2Label_Click(sender As Object, e As EventArgs) Handles CmbInd2Label.Click
        CmbInd2_Abilita_Disabilita_Tendina()
    End Sub
    ''' <summary>
    ''' Mirrors the first list's drop-down toggle and geometry, using the CmbInd2 label, button,
    ''' panel and list.
    ''' </summary>
    Private Sub CmbInd2_Abilita_Disabilita_Tendina()
        If Not CmbInd2Panel.Visible Then
            CmbInd2Panel.Visible = True
            CmbInd2Panel.BringToFront()    'Forza l'oggetto a stare in primo piano
            CmbInd2Panel.Top = CmbInd2Label.Top + CmbInd2Btn.Height - 1
            CmbInd2Panel.Left = CmbInd2Label.Left - 1
            CmbInd2Panel.Height = (CmbInd2CheckList.Items.Count * CmbInd2CheckList.ItemHeight) + 2
            CmbInd2Panel.Width = CmbInd2Btn.Left - CmbInd2Panel.Left + CmbInd2Btn.Width + 1
            CmbInd2Panel.BorderStyle = BorderStyle.None

            CmbInd2CheckList.Top = 1
            CmbInd2CheckList.Left = 1
            CmbInd2CheckList.Height = CmbInd2CheckList.Items.Count * CmbInd2CheckList.ItemHeight
            CmbInd2CheckList.Width = CmbInd2Panel.Width - 2
            CmbInd2CheckList.BorderStyle = BorderStyle.None

            Dim Spessore As Integer = 1
            Dim Objscreen As Graphics
            Objscreen = CmbInd2Panel.CreateGraphics
            Dim PennaBordo As New Pen(ColorTranslator.FromOle(&HFF), Spessore)
            Objscreen.DrawRectangle(PennaBordo, 0, 0, CmbInd2Panel.Width - 1, CmbInd2Panel.Height - 1)
            Objscreen.Dispose() : PennaBordo.Dispose()
        Else
            CmbInd2Panel.Visible = False
        End If
    End Sub

    'DOPPIO CLICK=====================================================
    Private Sub TxtTend_DoubleClick(sender As Object, e As EventArgs) Handles TxtTend.DoubleClick
        ' Resets the trend to 0. Changes to trend, proportion and duration reload with a first
        ' argument of 1, unlike indicator changes, which pass 0.
        TxtTend.Text = "Tend. 0"
        Ctrl_Dati_e_Carica_Grafico(1, 0)
    End Sub
    Private Sub BtnTendM_Click(sender As Object, e As EventArgs) Handles BtnTendM.Click
        ' Val reads the number left after stripping the prefix and yields 0 for text it cannot
        ' parse, so a damaged box restarts from 0.
        Dim Tend As Integer = Val(Replace(TxtTend.Text, "Tend. ", ""))
        ' Steps down by 1 but never below -10: "Tend. 3" becomes 2, while -10 stays -10.
        If Tend > -10 Then Tend -= 1
        TxtTend.Text = "Tend. " & Tend
        Ctrl_Dati_e_Carica_Grafico(1, 0)
    End Sub
    Private Sub BtnTendP_Click(sender As Object, e As EventArgs) Handles BtnTendP.Click
        Dim Tend As Integer = Val(Replace(TxtTend.Text, "Tend. ", ""))
        ' Steps up by 1 but never above 10, the mirror of the minus button.
        If Tend < 10 Then Tend += 1
        TxtTend.Text = "Tend. " & Tend
        Ctrl_Dati_e_Carica_Grafico(1, 0)
    End Sub

    Private Sub TxtProp_DoubleClick(sender As Object, e As EventArgs) Handles TxtProp.DoubleClick
        ' 1.41 is the default proportion, restored on double-click.
        TxtProp.Text = "Prop. 1.41"
        Ctrl_Dati_e_Carica_Grafico(1, 0)
    End Sub
    Private Sub BtnPropM_Click(sender As Object, e As EventArgs) Handles BtnPropM.Click
        ' The decimal separator written by the & concatenation follows the current culture, while
        ' Val accepts only a dot, so commas are turned into dots before parsing.
        Dim Prop As Double = Val(Replace(Replace(TxtProp.Text, "Prop. ", ""), ",", "."))
        ' Steps move on a 0.1 grid built around 1.4, and 1.41 is how the 1.4 slot is displayed. So
        ' 1.41 is treated as 1.4 before stepping: 1.41 minus 0.1 gives about 1.3.
        If Prop = 1.41 Then Prop = 1.4
        ' The lower bound is checked on the raw, unrounded value; a value at or below 1 is left
        ' unchanged.
        If Prop > 1 Then Prop -= 0.1
        ' Rounding absorbs floating-point drift, so stepping down from 1.5 lands on the 1.4 slot
        ' and is shown as 1.41.
        If Math.Round(Prop, 2) = 1.4 Then Prop = 1.41
        TxtProp.Text = "Prop. " & Prop
        Ctrl_Dati_e_Carica_Grafico(1, 0)
    End Sub
    Private Sub BtnPropP_Click(sender As Object, e As EventArgs) Handles BtnPropP.Click
        Dim Prop As Double = Val(Replace(Replace(TxtProp.Text, "Prop. ", ""), ",", "."))
        If Prop = 1.41 Then Prop = 1.4
        ' The upper bound is 2. As with the minus button, 1.41 steps from 1.4, giving about 1.5,
        ' and the 1.4 slot is shown as 1.41.
        If Prop < 2 Then Prop += 0.1
        If Math.Round(Prop, 2) = 1.4 Then Prop = 1.41
        TxtProp.Text = "Prop. " & Prop
        Ctrl_Dati_e_Carica_Grafico(1, 0)
    End Sub

    Private Sub TxtDur_DoubleClick(sender As Object, e As EventArgs) Handles TxtDur.DoubleClick
        Dim Tempo As String = ""
        Dim T As Integer
        ' Element 3 of the current sub-cycle/battle entry in DBattl is the value converted to text
        ' for the duration box. The code relies on Calcola_Tempo filling Tempo from T.
        T = DBattl(NSot, NBattl, 3)
        Calcola_Tempo(T, Tempo)
        TxtDur.Text = "Dur. " & Tempo
        ' Resets element 7 so it matches element 3 again; double-clicking the box undoes any
        ' earlier change to the duration.
        DBattl(NSot, NBattl, 7) = DBattl(NSot, NBattl, 3)        'uguale al Tempo End
        ' Only when the adaptive indicator (1) is on does this repeat ChkIndicAdatt_Click's
        ' clearing of slot (…,0,1) for every enabled indicator and recompute them all. With it
        ' off, only the chart is reloaded.
        If Indicatore(1, NForm, 0, 0) = True Then 'se True metterà a false il valore so tutti gli altri indicatore che lo avevano to true
            For NInd As Integer = 2 To QtIndicatori
                If Indicatore(NInd, NForm, 0, 0) = True Then
                    Indicatore(NInd, NForm, 0, 1) = False
                End If
                Application.DoEvents()
            Next
            Calcola_Tutti_Indicatori(NForm, NSot, NBattl)
        End If
        ' This is the only reload here that passes 1 as the second argument, following a duration
        ' reset.
        Ctrl_Dati_e_Carica_Grafico(1, 1)
    End Sub

End Class
