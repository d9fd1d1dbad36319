Imports Cycles_Navigator.My

''' <summary>The jobs of the program, tried through its own windows as a user would.</summary>
Public Class TestProgramma

    ''' <summary>
    ''' Shortens the project's default form collection, so each test reaches its windows as F.FMdi,
    ''' F.FLogin and F.FStorico.
    ''' </summary>
    Private ReadOnly Property F As MyProject.MyForms
        Get
            Return MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Starting offline must leave the main window shown and the login window hidden, with the
    ''' first two toolbar buttons titled after saved plans. The second button's back colour is
    ''' checked against Col(21), and the newest value of series 1,1 against Chiusura at the same
    ''' index.
    ''' </summary>
    <Fact>
    Public Sub Offline_Apre_La_Finestra_Principale_Con_I_Battleplan_Salvati()
        Avvia_Offline()
        SuGui(Sub()
                  Assert.True(F.FMdi.Visible)
                  Assert.False(F.FLogin.Visible)
                  Assert.Equal("Battl. 1", F.FMdi.TSBtn1.Text)
                  Assert.Equal("Battl. 2 DAX", F.FMdi.TSBtn2.Text)
                  Assert.Equal(Col(21), F.FMdi.TSBtn2.BackColor)
                  Assert.Equal(Chiusura(QtMaxStor), CDbl(Stor(1, 1, QtMaxStor, 3)))
              End Sub)
    End Sub

    <Fact>
    Public Sub Riavvio_Ricorda_Utente_Battleplan_Aperti_E_Loro_Posto()
        Avvia_Offline()
        SuGui(Sub()
                  Dim B As FBattl = Apri_Battl(4)
                  B.Top = 40 : B.Left = 70
                  B.Width = FBattlWidthMin + 50
                  ' OnResizeEnd is raised by hand because setting Top, Left and Width from code
                  ' does not fire it. The position and width set here are expected to survive the
                  ' three restarts below.
                  Evento(B, "OnResizeEnd")
                  ' Each Riavvia body works on the login window. The second restart sees the user
                  ' typed in the first only because the box was ticked, and the third finds the
                  ' field empty because it was unticked.
                  Riavvia(Sub()
                              Assert.Equal(Col(0), F.FLogin.BackColor)
                              F.FLogin.TxtUser.Text = "mario"
                              F.FLogin.ChkRicordaUserId.Checked = True
                          End Sub)
                  Riavvia(Sub()
                              Assert.Equal("mario", F.FLogin.TxtUser.Text)
                              F.FLogin.ChkRicordaUserId.Checked = False
                          End Sub)
                  Riavvia(Sub()
                              Assert.Equal("", F.FLogin.TxtUser.Text)
                              Assert.False(F.FLogin.ChkRicordaUserId.Checked)
                          End Sub)
                  ' The plan 4 window is looked up again among the open children, not through B.
                  ' Its title carries two leading spaces and one trailing.
                  B = F.FMdi.MdiChildren.OfType(Of FBattl)().Single(Function(X) X.Text = "  Battl. 4 ")
                  Assert.Equal(New Point(70, 40), B.Location)
                  Assert.Equal(FBattlWidthMin + 50, B.Width)
                  Chiudi_Battl()
                  ' After closing and reloading, column 1 of plan 4's coordinates reads 0, while
                  ' column 3 keeps the left edge of 70.
                  Carica_Dati_Coord_Form_Dei_Battleplan()
                  Assert.Equal(0.0, CoordFormBattl(4, 1))
                  Assert.Equal(70.0, CoordFormBattl(4, 3))
              End Sub)
    End Sub

    ''' <summary>
    ''' Saved plan 2 must open with a chart image and a positive MBattl(2, 0). Plan 15 shows the
    ''' list panel with QtSot items and hides the chart panel.
    ''' </summary>
    <Fact>
    Public Sub Battleplan_Salvato_Mostra_Il_Grafico_Quello_Vuoto_I_Sottostanti()
        Avvia_Offline()
        SuGui(Sub()
                  Dim B As FBattl = Apri_Battl(2)
                  Assert.NotNull(B.GrafBattl.Image)
                  Assert.True(MBattl(2, 0) > 0)
                  ' The label is rebuilt from the date and time fields of the bar 20 before the
                  ' newest in series 2,3. The two are joined by a space and formatted with
                  ' FormatDataOra.
                  Assert.Equal("Data Inizio Ciclo: " & Format(CDate(Stor(2, 3, QtMaxStor - 20, 1) & " " & Stor(2, 3, QtMaxStor - 20, 2)), FormatDataOra), B.LblDataInizCiclo.Text)
                  Assert.Equal("Tempi 3", B.CmbTempiLabel.Text)
                  Dim V As FBattl = Apri_Battl(15)
                  Assert.True(V.CmbSotPanel.Visible)
                  Assert.Equal(QtSot, V.CmbSotListBox.Items.Count)
                  Assert.False(V.PanGraf.Visible)
                  Chiudi_Battl()
              End Sub)
    End Sub

    <Fact>
    Public Sub Filtro_Disposizioni_Storico_E_Colori_Della_Finestra_Principale()
        Avvia_Offline()
        SuGui(Sub()
                  Apri_Battl(15)
                  ' Index 2 must bring plan 2's window in and leave plan 15's out. Index 0 then
                  ' restores all QtFormBattl plan windows.
                  F.FMdi.TSCmbSott.SelectedIndex = 2
                  Dim Titoli = F.FMdi.MdiChildren.Select(Function(X) X.Text).ToList()
                  Assert.Contains("  Battl. 2 ", Titoli)
                  Assert.DoesNotContain("  Battl. 15 ", Titoli)
                  F.FMdi.TSCmbSott.SelectedIndex = 0
                  Dim Finestre = F.FMdi.MdiChildren.OfType(Of FBattl)().ToList()
                  Assert.Equal(QtFormBattl, Finestre.Count)
                  ' Plan 9 checks the three layout buttons. The first puts it at x 0, y
                  ' FBattlHeightMin; the second stacks every window at the origin; the third uses
                  ' the saved coordinates, column 3 as x and column 2 as y.
                  F.FMdi.TsdDispForm1.PerformClick()
                  Dim B9 As FBattl = Finestre.Single(Function(X) X.Text = "  Battl. 9 ")
                  Assert.Equal(New Point(0, FBattlHeightMin), B9.Location)
                  F.FMdi.TsdDispForm2.PerformClick()
                  Assert.True(Finestre.All(Function(X) X.Location = Point.Empty))
                  F.FMdi.TsdDispForm3.PerformClick()
                  Assert.Equal(New Point(CInt(CoordFormBattl(9, 3)), CInt(CoordFormBattl(9, 2))), B9.Location)
                  Chiudi_Battl()

                  ' Row 1, column 3 of the grid shows the newest value of series 1,1. Choosing
                  ' index 4 in CmbStorTF switches column 1 to field 1 of series 1,5.
                  F.FMdi.TSBtnStorico.PerformClick()
                  Assert.Equal(CStr(Stor(1, 1, QtMaxStor, 3)), F.FStorico.MsfStor.TextMatrix(1, 3))
                  F.FStorico.CmbStorTF.SelectedIndex = 4
                  Assert.Equal(Stor(1, 5, QtMaxStor, 1), F.FStorico.MsfStor.TextMatrix(1, 1))
                  F.FStorico.Close()

                  ' CombColori is read before the click, so that after Carica_Dati_Vari the check
                  ' 1 - Prima proves a toggle between 0 and 1. The click also resets TSBtn1 to
                  ' Col(0).
                  Dim Prima As Integer = CombColori
                  F.FMdi.TSBtnColore.PerformClick()
                  Assert.Equal(Col(0), F.FMdi.TSBtn1.BackColor)
                  Carica_Dati_Vari()
                  Assert.Equal(1 - Prima, CombColori)
                  ' The second click toggles CombColori back, so the saved choice is left as it
                  ' was found.
                  F.FMdi.TSBtnColore.PerformClick()
              End Sub)
    End Sub

End Class
