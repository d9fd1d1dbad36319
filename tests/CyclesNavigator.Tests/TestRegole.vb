Imports Cycles_Navigator.My

''' <summary>The rules the jobs rest on: archive round trips, history files, steps and the cycle matrix.</summary>
Public Class TestRegole

    ''' <summary>
    ''' Plan 17's settings, two indicator flags and the window coordinates are each saved, reloaded
    ''' from the archives and compared.
    ''' </summary>
    <Fact>
    Public Sub Archivi_Riportano_Quel_Che_Si_Salva()
        Avvia_Offline()
        SuGui(Sub()
                  ' Decimal comma of the Italian culture, and the switches kept in their ranges.
                  Salva_Dati_Battleplan_dei_Form(17, 3, 5, 2, 1, -4, 90, 1.41, 65280, 9, 30, 130, 0, 2, 6, 1, 3, 5, 1, 4, 20, "11/12/26 17:00", 5, 7, 3, 0)
                  Carica_Dati_Battleplan_dei_Form()
                  Assert.Equal(1.41, CDbl(DatiBattlForm(17, 7)))
                  ' Most columns read back as saved. Columns 22, 23 and 24, saved as 5, 7 and 3,
                  ' come back as 1, 0 and 0.
                  Assert.Equal({3, 5, 2, 1, -4, 90, 65280, 30, 2, 3, 4, 1, 0, 0, 0}, _
                               {1, 2, 3, 4, 5, 6, 8, 10, 13, 16, 19, 22, 23, 24, 25}.Select(Function(C) CInt(DatiBattlForm(17, C))).ToArray())
                  Assert.Equal("11/12/26 17:00", DatiBattlForm(17, 21))
                  ' Field 0 is not passed to the save call, yet reads EURO STOXX after loading.
                  Assert.Equal("EURO STOXX", DatiBattlForm(17, 0))

                  ' Column 28 is read by position, the others by name.
                  Indicatore(28, 17, 0, 0) = True : Salva_Dati_Indicatori(28, 17)
                  Indicatore(46, 17, 0, 0) = True : Salva_Dati_Indicatori(46, 17)
                  ' Both flags are cleared in memory after saving, so only the reload can set them
                  ' true again.
                  Indicatore(28, 17, 0, 0) = False : Indicatore(46, 17, 0, 0) = False
                  Carica_Dati_Indicatori()
                  Assert.True(Indicatore(28, 17, 0, 0) And Indicatore(46, 17, 0, 0))

                  Salva_Dati_Coord_Form_Dei_Battleplan(17, 1, 12, 34, 300, 700)
                  Carica_Dati_Coord_Form_Dei_Battleplan()
                  ' The five reloaded coordinates match the saved arguments in order: 1, 12, 34,
                  ' 300, 700.
                  Assert.Equal({1.0, 12, 34, 300, 700}, Enumerable.Range(1, 5).Select(Function(C) CoordFormBattl(17, C)).ToArray())
                  ' Column 1 is written back as 0 with the same place, so later loads do not find
                  ' plan 17 as this test set it.
                  Salva_Dati_Coord_Form_Dei_Battleplan(17, 0, 12, 34, 300, 700)
              End Sub)
    End Sub

    <Fact>
    Public Sub Storici_Locali_Letti_Con_Virgola_E_Riscritti_Uguali()
        Avvia_Offline()
        SuGui(Sub()
                  Dim Cartella As String = Archivi
                  Try
                      ' The temporary folder ends in the separator because file names are appended
                      ' to Archivi by plain concatenation.
                      Archivi = Path.Combine(Path.GetTempPath(), "storici" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
                      Directory.CreateDirectory(Archivi)
                      ' Only series 1,1 gets a file. Each of its QtMaxStor lines holds a counter,
                      ' a date, a time, 1234,5 with a decimal comma, and the counter again.
                      File.WriteAllLines(Archivi & "S1_1.txt", Enumerable.Range(1, QtMaxStor).Select(Function(i) i & ";11/12/26;17:00;1234,5;" & i))
                      Carica_Storico_Offline()
                      Assert.Equal(1234.5, CDbl(Stor(1, 1, QtMaxStor, 3)))
                      ' Series 1,2 has no file in the folder and is expected to hold Chiusura at
                      ' the newest index.
                      Assert.Equal(Chiusura(QtMaxStor), CDbl(Stor(1, 2, QtMaxStor, 3)))
                      Salva_Storici_in_Locale()
                      ' Saving writes the value back with a decimal point: 1234,5 becomes 1234.5.
                      Assert.Equal(QtMaxStor & ";11/12/26;17:00;1234.5;" & QtMaxStor, File.ReadAllLines(Archivi & "S1_1.txt").Last())
                      ' S7_5.txt was never written by the test, yet saving produces it with
                      ' QtMaxStor lines.
                      Assert.Equal(QtMaxStor, File.ReadAllLines(Archivi & "S7_5.txt").Length)
                  Finally
                      ' The original folder is restored and reloaded even when an assertion fails,
                      ' so other tests read the usual series.
                      Archivi = Cartella
                      Carica_Storico_Offline()
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' A plan from Salva_Piano(18, 5, 8) is opened, and its trend, proportion and duration buttons
    ''' are pressed at their limits.
    ''' </summary>
    <Fact>
    Public Sub Passi_Fermi_Ai_Limiti_E_Matrice_Del_Ciclo()
        Avvia_Offline()
        SuGui(Sub()
                  Salva_Piano(18, 5, 8)
                  Carica_Dati_Battleplan_dei_Form()
                  Dim B As FBattl = Apri_Battl(18)
                  ' 3 cycles of 36 bars, two levels of subcycles half as long: 3 + 6 + 12 arcs.
                  Assert.Equal(21.0, MBattl(18, 0))
                  B.TxtTend.Text = "Tend. 10"
                  ' At Tend. 10 the plus button leaves the text unchanged, so 10 is the upper
                  ' stop.
                  B.BtnTendP.PerformClick()
                  Assert.Equal("Tend. 10", B.TxtTend.Text)
                  ' The third main arc ends three cycles on, raised by the trend.
                  Assert.Equal(3.0, MBattl(18, 6 * 3 - 2), 6)
                  Evento(B.TxtTend, "OnDoubleClick")
                  B.TxtProp.Text = "Prop. 1,5"
                  B.BtnPropM.PerformClick()
                  ' The minus button takes Prop. 1,5 to 1,41, shown with the decimal comma.
                  Assert.Equal("Prop. 1,41", B.TxtProp.Text)
                  Evento(B.TxtProp, "OnDoubleClick")
                  ' With DBattl(5, 8, 7) five under DBattl(5, 8, 5), BtnDurP2 is expected to leave
                  ' it unchanged.
                  DBattl(5, 8, 7) = DBattl(5, 8, 5) - 5
                  B.BtnDurP2.PerformClick()
                  Assert.Equal(DBattl(5, 8, 5) - 5, DBattl(5, 8, 7))
                  Evento(B.TxtDur, "OnDoubleClick")
                  Chiudi_Battl()
              End Sub)
    End Sub

    ''' <summary>Ticks the item of an indicator list as a click does.</summary>
    Private Shared Sub Spunta(ByVal Lista As CheckedListBox, ByVal Voce As String)
        ' IndexOf returns -1 for text not in the list, and SelectedIndex -1 clears the selection.
        Lista.SelectedIndex = Lista.Items.IndexOf(Voce)
        ' Setting SelectedIndex raises no click, so OnClick is raised by hand to run the list's
        ' click handling.
        Evento(Lista, "OnClick")
    End Sub

    ''' <summary>
    ''' On plan 19, one item of the first list and three of the second are ticked. Indicators 20, 36
    ''' and 40 must stay under 100 in slots 3 and 5 over the window's bars.
    ''' </summary>
    <Fact>
    Public Sub Indicatori_Partono_dalla_Prima_Media_Completa()
        Avvia_Offline()
        SuGui(Sub()
                  Salva_Piano(19, 2, 8)
                  Carica_Dati_Battleplan_dei_Form()
                  Dim B As FBattl = Apri_Battl(19)
                  Spunta(B.CmbInd1CheckList, "Vel.Cicl.1 (1/2)")
                  For Each Voce As String In {"Velocità Centr.1", "Oscill. Centr.1", "Indicatore Centr."}
                      Spunta(B.CmbInd2CheckList, Voce)
                  Next
                  ' Closes within 3% of 1000: velocities and oscillator stay small, indicator 46 near the
                  ' price, from the oldest bar of the window on.
                  Dim Barre = Enumerable.Range(QtMaxStor - QtaDatiStor(3) + 1, QtaDatiStor(3))
                  ' Barre runs from QtMaxStor - QtaDatiStor(3) + 1 to QtMaxStor. If QtMaxStor were
                  ' 500 and QtaDatiStor(3) were 100, that would be bars 401 to 500.
                  For Each NInd As Integer In {20, 36, 40}
                      Assert.True(Barre.All(Function(i) Math.Abs(CDbl(Indicatore(NInd, 19, 3, i))) < 100 And Math.Abs(CDbl(Indicatore(NInd, 19, 5, i))) < 100), "Indicatore " & NInd)
                  Next
                  Assert.True(Barre.All(Function(i) CDbl(Indicatore(46, 19, 3, i)) < 1500))
                  Chiudi_Battl()
              End Sub)
    End Sub

    ''' <summary>
    ''' After flattening the last bars of series 2,3, the Volumi indicator for plan 20 must hold
    ''' their summed volume, including after ChkIndicAdatt is clicked twice.
    ''' </summary>
    <Fact>
    Public Sub Volumi_al_Livello_del_Prezzo_Anche_Ricalcolati()
        Avvia_Offline()
        SuGui(Sub()
                  Try
                      ' A flat market over the last bars: one cell at 1000 holds all their volume.
                      For i As Integer = QtMaxStor - 20 To QtMaxStor
                          ' Field 3 is overwritten in memory for 21 bars, QtMaxStor - 20 to
                          ' QtMaxStor, so the Finally block reloads the stored series.
                          Stor(2, 3, i, 3) = 1000
                      Next
                      Salva_Piano(20, 2, 8)
                      Carica_Dati_Battleplan_dei_Form()
                      Dim B As FBattl = Apri_Battl(20)
                      Spunta(B.CmbInd1CheckList, "Volumi")
                      ' The sum takes field 4 over only the last 20 bars, QtMaxStor - 19 to
                      ' QtMaxStor, one fewer than were flattened.
                      Dim Somma As Double = Enumerable.Range(QtMaxStor - 19, 20).Sum(Function(i) CDbl(Stor(2, 3, i, 4)))
                      ' Slot 3 is expected to read 1 at index 0 and the price 1000 at index 1,
                      ' with slot 4 at index 1 holding the sum.
                      Assert.Equal({1.0, 1000, Somma}, {Indicatore(5, 20, 3, 0), Indicatore(5, 20, 3, 1), Indicatore(5, 20, 4, 1)}.Select(Function(X) CDbl(X)).ToArray())
                      ' Two raised clicks return the box to its starting state, and the volume
                      ' must still equal the sum afterwards.
                      Evento(B.ChkIndicAdatt, "OnClick")
                      Evento(B.ChkIndicAdatt, "OnClick")
                      Assert.Equal(Somma, CDbl(Indicatore(5, 20, 4, 1)))
                      Chiudi_Battl()
                  Finally
                      ' Reloading here undoes the in-memory edit of series 2,3, even if an
                      ' assertion fails.
                      Carica_Storico_Offline()
                  End Try
              End Sub)
    End Sub

End Class
