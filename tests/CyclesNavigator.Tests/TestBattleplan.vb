Imports Cycles_Navigator.My

''' <summary>The commands of a chart window, each saved to the archives as the program saves it.</summary>
Public Class TestBattleplan

    ''' <summary>Reads plan N back from the archive, as the next start does.</summary>
    Private Function Salvato(ByVal N As Integer, ByVal Campo As Integer) As Object
        ' Salvato reloads the whole archive before reading, so each assertion checks what the
        ' command just wrote to disk, not what the open window holds in memory.
        Carica_Dati_Battleplan_dei_Form()
        Return DatiBattlForm(N, Campo)
    End Function

    <Fact>
    Public Sub Passi_Di_Tendenza_Proporzione_E_Durata_E_I_Loro_Ritorni()
        ' Avvia_Offline does its work only on its first call in a run, so this test finds plan 2
        ' as Salva_Piano(2, 2, 8) stored it or as an earlier test left it.
        Avvia_Offline()
        ' All window work runs on the single window thread; a failed assertion inside is caught
        ' there and rethrown by SuGui on the test thread.
        SuGui(Sub()
                  Dim B As FBattl = Apri_Battl(2)
                  B.BtnTendP.PerformClick()
                  Assert.Equal(1, CInt(Salvato(2, 5)))
                  ' A double-click on a value box puts that value back: tendency to 0 here,
                  ' proportion to 1.41 and duration to 36 below.
                  Evento(B.TxtTend, "OnDoubleClick")
                  Assert.Equal(0, CInt(Salvato(2, 5)))
                  B.BtnPropM.PerformClick()
                  ' The comma in "1,9" comes from the it-IT culture set on the window thread.
                  Assert.Equal("Prop. 1,9", B.TxtProp.Text)
                  Assert.Equal(1.9, CDbl(Salvato(2, 7)))
                  Evento(B.TxtProp, "OnDoubleClick")
                  Assert.Equal(1.41, CDbl(Salvato(2, 7)))
                  B.BtnDurP1.PerformClick()
                  B.BtnDurM2.PerformClick()
                  Assert.Equal("Dur. 27", B.TxtDur.Text)
                  Assert.Equal(27, CInt(Salvato(2, 6)))
                  Evento(B.TxtDur, "OnDoubleClick")
                  Assert.Equal(36, CInt(Salvato(2, 6)))
                  Chiudi_Battl()
              End Sub)
    End Sub

    <Fact>
    Public Sub Indicatori_Interruttori_Trackbar_E_Colore_Salvati()
        Avvia_Offline()
        SuGui(Sub()
                  Dim B As FBattl = Apri_Battl(2)
                  B.CmbInd1CheckList.SelectedIndex = 1
                  Evento(B.CmbInd1CheckList, "OnClick")
                  Carica_Dati_Indicatori()
                  Assert.True(Indicatore(10, 2, 0, 0))
                  ' The expected value is the mean of the 18 history values from index
                  ' QtMaxStor-17 to QtMaxStor, compared to 6 decimal places.
                  Dim Media As Double = Enumerable.Range(QtMaxStor - 17, 18).Average(Function(i) CDbl(Stor(2, 3, i, 3)))
                  Assert.Equal(Media, CDbl(Indicatore(10, 2, 3, QtMaxStor)), 6)
                  Evento(B.ChkIndicAdatt, "OnClick")
                  Carica_Dati_Indicatori()
                  Assert.True(Indicatore(1, 2, 0, 0))
                  ' The second click turns the check box back, so it is left as the test found it.
                  Evento(B.ChkIndicAdatt, "OnClick")

                  B.BtnPunt.PerformClick()
                  B.BtnStor.PerformClick()
                  B.BtnGiorni.PerformClick()
                  B.BtnComandi.PerformClick()
                  Assert.False(B.PanLinea.Visible)
                  B.TrkExtDur.Value = 3
                  Evento(B.TrkExtDur, "OnScroll")
                  ' The array is built left to right, so Salvato reloads the archive first and
                  ' fields 23 to 25 are read from that same reload.
                  Assert.Equal({1, 1, 1, 0}, {Salvato(2, 22), DatiBattlForm(2, 23), DatiBattlForm(2, 24), DatiBattlForm(2, 25)}.Select(Function(X) CInt(X)).ToArray())
                  Assert.Equal(3, CInt(DatiBattlForm(2, 13)))
                  B.BtnComandi.PerformClick()

                  ' The timer is armed before the click because the click does not return until
                  ' the colour dialog closes.
                  Rispondi(DialogResult.OK)
                  B.BtnColBattl.PerformClick()
                  Assert.Equal(255, CInt(Salvato(2, 8)))
                  Carica_Dati_Vari()
                  Assert.Equal(CSng(CRgb(0)), ColPers(15))
                  Chiudi_Battl()
              End Sub)
    End Sub

    <Fact>
    Public Sub Foto_Ingrandimento_E_Cancellazione_Del_Battleplan()
        Avvia_Offline()
        SuGui(Sub()
                  ' Plan 16 is saved, then the archive is reloaded before its toolbar button opens
                  ' the window.
                  Salva_Piano(16, 1, 4)
                  Carica_Dati_Battleplan_dei_Form()
                  Dim B As FBattl = Apri_Battl(16)
                  ' A new name on each run keeps image files from colliding; the file is deleted
                  ' once its size is checked.
                  Dim Nome As String = Path.Combine(Path.GetTempPath(), "foto" & Guid.NewGuid().ToString("N") & ".jpg")
                  Rispondi_File(Nome)
                  B.BtnFoto.PerformClick()
                  Assert.True(B.PicFotoGraf.Visible)
                  Using Foto As Image = Image.FromFile(Nome)
                      Assert.Equal(New Size(FBattlWidthMin, FBattlHeightMin), Foto.Size)
                  End Using
                  File.Delete(Nome)

                  ' The first click widens the window to the main window's width less 45; the
                  ' second brings back the width stored in CoordFormBattl(16, 5).
                  CType(B.Controls.Find("BtnMaxResize", True)(0), Button).PerformClick()
                  Assert.Equal(F_Mdi.Width - 45, B.Width)
                  CType(B.Controls.Find("BtnMaxResize", True)(0), Button).PerformClick()
                  Assert.Equal(CInt(CoordFormBattl(16, 5)), B.Width)

                  ' Answering Yes confirms the deletion, after which field 1 reads 0 and the
                  ' toolbar button keeps the text "Battl. 16".
                  Rispondi(DialogResult.Yes)
                  CType(B.Controls.Find("BtnCancBattl", True)(0), Button).PerformClick()
                  Assert.Equal(0, CInt(Salvato(16, 1)))
                  Assert.True(B.CmbSotPanel.Visible)
                  Assert.Equal("Battl. 16", F_Mdi.TSBtn16.Text)
                  Chiudi_Battl()
              End Sub)
    End Sub

    Private ReadOnly Property F_Mdi As FMdi
        Get
            Return MyProject.Forms.FMdi
        End Get
    End Property

End Class
