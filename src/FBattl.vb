' Runs one numbered battleplan window, whose index NForm is read from its title and keys the
' shared arrays CoordFormBattl, Indicatore and MForm. Loading runs in a fixed order: form data,
' Inizializza, battleplan data and all indicators. Then it either loads Carica_Combo_Sottostanti
' and disables objects, or checks the data and loads the chart. Paint and focus loss redraw
' borders, resize end records the bounds, and size changes are clamped to maxima. Closing saves
' the bounds and clears this window's flags unless BloccoChiusura is set.
Partial Public Class FBattl
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnDurM1 As System.Windows.Forms.Button
    Friend WithEvents BtnTendP As System.Windows.Forms.Button
    Friend WithEvents BtnTendM As System.Windows.Forms.Button
    Friend WithEvents TxtProp As System.Windows.Forms.TextBox
    Friend WithEvents TxtDur As System.Windows.Forms.TextBox
    Friend WithEvents TxtTend As System.Windows.Forms.TextBox
    Friend WithEvents CmbSotPanel As System.Windows.Forms.Panel
    Friend WithEvents CmbSotListBox As System.Windows.Forms.ListBox
    Friend WithEvents CmbTracyBtn As System.Windows.Forms.Button
    Friend WithEvents CmbTracyListBox As System.Windows.Forms.ListBox
    Friend WithEvents CmbTracyPanel As System.Windows.Forms.Panel
    Friend WithEvents CmbTracyLabel As System.Windows.Forms.Label
    Friend WithEvents CmbTempiBtn As System.Windows.Forms.Button
    Friend WithEvents CmbTempiListBox As System.Windows.Forms.ListBox
    Friend WithEvents CmbTempiPanel As System.Windows.Forms.Panel
    Friend WithEvents CmbTempiLabel As System.Windows.Forms.Label
    Friend WithEvents CmbSottocicliBtn As System.Windows.Forms.Button
    Friend WithEvents CmbSottocicliListBox As System.Windows.Forms.ListBox
    Friend WithEvents CmbSottocicliPanel As System.Windows.Forms.Panel
    Friend WithEvents CmbSottocicliLabel As System.Windows.Forms.Label
    Friend WithEvents CmbInd1Btn As System.Windows.Forms.Button
    Friend WithEvents CmbInd1Panel As System.Windows.Forms.Panel
    Friend WithEvents CmbInd1CheckList As System.Windows.Forms.CheckedListBox
    Friend WithEvents CmbInd1Label As System.Windows.Forms.Label
    Friend WithEvents CmbInd2Btn As System.Windows.Forms.Button
    Friend WithEvents CmbInd2Panel As System.Windows.Forms.Panel
    Friend WithEvents CmbInd2CheckList As System.Windows.Forms.CheckedListBox
    Friend WithEvents CmbInd2Label As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LblLedAgg As System.Windows.Forms.Label
    Friend WithEvents LblDescCorrelaz As System.Windows.Forms.Label
    Friend WithEvents LblElaborazione As System.Windows.Forms.Label
    Friend WithEvents PanBtn2 As System.Windows.Forms.Panel
    Friend WithEvents BtnCancDisegni As System.Windows.Forms.Button
    Friend WithEvents BtnLibero4 As System.Windows.Forms.Button
    Private WithEvents BtnMaxResize As System.Windows.Forms.Button
    Friend WithEvents BtnGiorni As System.Windows.Forms.Button
    Friend WithEvents PanCancDisegni As System.Windows.Forms.Panel
    Friend WithEvents BtnPanCancDisClose As System.Windows.Forms.Button
    Friend WithEvents DataGridLinee As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridFibon As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridAbc As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridDist As System.Windows.Forms.DataGridView
    Private WithEvents BtnImpExp As System.Windows.Forms.Button
    Friend WithEvents PanImpExp As System.Windows.Forms.Panel
    Friend WithEvents BtnImp As System.Windows.Forms.Button
    Friend WithEvents BtnExp As System.Windows.Forms.Button
    Friend WithEvents BtnComandi As System.Windows.Forms.Button
    Private WithEvents BtnCancBattl As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FBattl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Avvia_Form_Battl(0)

    End Sub
    ''' <summary>
    ''' CtrlRoutine 0 is the normal load from Load. With 1,
    ''' Riabilita_Visualizza_e_Carica_Dati_Oggetti is also called at the very end, after the
    ''' coordinates are saved. Any other value behaves like 0.
    ''' </summary>
    Private Sub Avvia_Form_Battl(ByVal CtrlRoutine As Integer)

        ' The title is expected to be "Battl." followed by the index, so "Battl.3" becomes "3" and
        ' then 3. Replace here is case-sensitive. Val reads only leading digits and gives 0 when
        ' there are none, so an unexpected title yields NForm 0.
        NForm = CInt(Val(Replace(Me.Text, "Battl.", "")))

        Carica_Dati_Form()

        Call Inizializza()

        Call Carica_Dati_Battleplan_sul_Form()

        Call MIndicatori1.Calcola_Tutti_Indicatori(NForm, NSot, NBattl)

        ' NSot and NBattl are read only after the loading calls above, so those calls decide the
        ' branch. A zero in either one shows the selection list with objects disabled instead of
        ' drawing the chart.
        If NSot = 0 Or NBattl = 0 Then
            Call Carica_Combo_Sottostanti()
            Call Disabilita_Nasconde_Oggetti()
        Else
            Call Ctrl_Dati_e_Carica_Grafico(1, 1)
        End If

        Call Salva_Coordinate_Form_Visibile()

        ' The form receives key events before the focused control does.
        KeyPreview = True
        BtnLibero4.Visible = False

        If CtrlRoutine = 1 Then Call Riabilita_Visualizza_e_Carica_Dati_Oggetti()


    End Sub

    Private Sub FBattl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        Call Disegna_BordoFocus()
    End Sub
    Private Sub FBattl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call Disegna_Tutti_i_Bordi_Oggetti()
    End Sub
    Private Sub FBattl_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed


        ' While BloccoChiusura is set, nothing is saved and this window's flags stay as they are.
        If Not BloccoChiusura Then

            Call Salva_Dati_Coord_Form_Dei_Battleplan(NForm, 0, Me.Top, Me.Left, Me.Height, Me.Width)

            Dim f As Integer

            ' The loop is inclusive, so QtIndicatori + 1 entries (indices 0 through QtIndicatori)
            ' are cleared for this form.
            For f = 0 To QtIndicatori
                Indicatore(f, NForm, 0, 1) = False
            Next
            MForm(NForm) = False

        End If

    End Sub

    Private Sub FBattl_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        Me.Refresh()
    End Sub
    Private Sub FBattl_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        ' Slots 2 to 5 of the row hold top, left, height and width, in the same order as the
        ' arguments passed to Salva_Dati_Coord_Form_Dei_Battleplan on close.
        CoordFormBattl(NForm, 2) = Me.Top
        CoordFormBattl(NForm, 3) = Me.Left
        CoordFormBattl(NForm, 4) = Me.Height
        CoordFormBattl(NForm, 5) = Me.Width

        Call Salva_Coordinate_Form_Visibile()

        Me.Focus()
        Call Disegna_BordoFocus()

    End Sub
    Private Sub FBattl_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        ' Assigning Height or Width raises SizeChanged again. The second pass changes nothing
        ' because the value now equals the maximum. For example, a drag to width 1500 with
        ' FBattlWidthMax 1200 ends at 1200.
        If Me.Height > FBattlHeightMax Then Me.Height = FBattlHeightMax
        If Me.Width > FBattlWidthMax Then Me.Width = FBattlWidthMax

    End Sub


End Class
