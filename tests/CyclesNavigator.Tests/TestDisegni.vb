Imports System.Reflection

''' <summary>
''' The chart window's drop-downs, drawing tools, text, delete panel and import/export, used as a
''' user would: clicks on its controls and on the chart (FBattl's own handlers), answers to its
''' dialogs.
''' </summary>
Public Class TestDisegni

    ''' <summary>
    ''' Calls a protected On... method of Control by reflection. The control's own handlers then run
    ''' as if the user had acted, with no mouse and no visible window.
    ''' </summary>
    Private Shared Sub Evento(ByVal C As Control, ByVal Nome As String, ByVal Arg As EventArgs)
        GetType(Control).GetMethod(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, New Object() {Arg})
    End Sub

    ''' <summary>
    ''' OnClick works on any control, including labels and PictureBox, and it does not need the
    ''' control to be selectable the way Button.PerformClick does.
    ''' </summary>
    Private Shared Sub Clic(ByVal C As Control)
        Evento(C, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The search is recursive, for controls reached only by name, such as BtnImpExp. A name that
    ''' is not found throws on index 0.
    ''' </summary>
    Private Shared Function Ctl(ByVal F As FBattl, ByVal Nome As String) As Control
        Return F.Controls.Find(Nome, True)(0)
    End Function

    ''' <summary>A click on the chart at a point of its image.</summary>
    Private Shared Sub Clic_Grafico(ByVal F As FBattl, ByVal P As PointF)
        ' Image coordinates are scaled to control coordinates by Width/Image.Width and
        ' Height/Image.Height. For example, with an image 2000 pixels wide in a box 1000 wide,
        ' image x 600 becomes a click at x 300.
        Dim G As PictureBox = F.GrafBattl
        Evento(G, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, CInt(P.X * G.Width / G.Image.Width), CInt(P.Y * G.Height / G.Image.Height), 0))
    End Sub

    ''' <summary>Plan window N, made large, with instrument 1 and battleplan 8 chosen in its lists.</summary>
    Private Shared Function Apri(ByVal N As Integer, Optional ByVal Piano As Boolean = True) As FBattl
        ' These are set before Apri_Battl, so the window opens with them.
        CoordFormBattl(N, 4) = 500
        CoordFormBattl(N, 5) = 1000
        Dim F As FBattl = Apri_Battl(N)
        If Piano Then
            ' With Piano False both lists are left unchosen, as the drop-down test and the empty
            ' import target need.
            F.CmbSotListBox.SelectedIndex = 0
            F.CmbTracyListBox.SelectedIndex = 7
        End If
        Return F
    End Function

    ''' <summary>Point of the chart image of bar Slot's date (timeframe of battleplan 8) and a price.</summary>
    Private Shared Function Punto(ByVal F As FBattl, ByVal Slot As Integer, ByVal Prezzo As Double) As PointF
        ' The bar is taken from instrument 1, timeframe 3, with its date and time joined by a
        ' space. The point returned is in image pixels, which Clic_Grafico scales.
        Return F.Pixel_del_Punto(Stor(1, 3, Slot, 1) & " " & Stor(1, 3, Slot, 2), Prezzo.ToString())
    End Function

    ''' <summary>
    ''' Scans a 7x7 square around the point and skips pixels outside the image. CInt makes the
    ''' differences signed Integers. A pixel counts as red when R exceeds both G and B by more than
    ''' 100: (200,50,60) counts, (200,150,60) does not.
    ''' </summary>
    Private Shared Function Rosso_Vicino(ByVal F As FBattl, ByVal P As PointF) As Boolean
        Dim B As Bitmap = F.GrafBattl.Image
        For X As Integer = CInt(P.X) - 3 To CInt(P.X) + 3
            For Y As Integer = CInt(P.Y) - 3 To CInt(P.Y) + 3
                If X < 0 Or Y < 0 Or X >= B.Width Or Y >= B.Height Then Continue For
                Dim C As Color = B.GetPixel(X, Y)
                If CInt(C.R) - C.G > 100 And CInt(C.R) - C.B > 100 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Counts the entries 1 to UBound of the second dimension whose field 1 is 1. Entry 0 is
    ''' skipped; it holds the tool's colour at (N,0,0), as the colour test reads it.
    ''' </summary>
    Private Shared Function Attivi(ByVal Disegni As Object(,,), ByVal N As Integer) As Integer
        Return Enumerable.Range(1, UBound(Disegni, 2)).Count(Function(i) Disegni(N, i, 1) = 1)
    End Function

    ''' <summary>One line, distance, ABC text and Fibonacci, each with its draw button.</summary>
    Private Shared Sub Uno_per_Tipo(ByVal F As FBattl)
        ' Each tool is armed with its one-shot button. A line takes two clicks, a distance two, an
        ' ABC one click plus the write button, and a Fibonacci two. The window is left with
        ' exactly one active drawing of each kind, and the panel test checks its prices.
        Clic(F.BtnLineaDis) : Clic_Grafico(F, Punto(F, 4975, 1060)) : Clic_Grafico(F, Punto(F, 4985, 1070))
        Clic(F.BtnDistDis) : Clic_Grafico(F, Punto(F, 4975, 1048)) : Clic_Grafico(F, Punto(F, 4990, 1042))
        Clic(F.BtnAbcDis) : Clic_Grafico(F, Punto(F, 4995, 1055)) : Clic(F.BtnScriveGrafico)
        Clic(F.BtnFibonDis) : Clic_Grafico(F, Punto(F, 4980, 1045)) : Clic_Grafico(F, Punto(F, 4998, 1065))
    End Sub

    <Fact>
    Public Sub Tendine_Si_Aprono_Si_Chiudono_e_Scelgono()
        Avvia_Offline()
        SuGui(Sub()
                  Dim F As FBattl = Apri(5, False)
                  Assert.True(F.CmbSotPanel.Visible)
                  ' A click on the label closes the open panel, and the button opens it again.
                  ' Choosing an item closes the panel and shows the name; list index 1 is
                  ' NomeSot(2).
                  Clic(F.CmbSotLabel)
                  Assert.False(F.CmbSotPanel.Visible)
                  Clic(F.CmbSotBtn)
                  F.CmbSotListBox.SelectedIndex = 1
                  Assert.Equal(NomeSot(2), F.CmbSotLabel.Text)
                  Assert.False(F.CmbSotPanel.Visible)
                  Assert.True(F.CmbTracyPanel.Visible)
                  Clic(F.CmbTracyBtn)
                  Assert.False(F.CmbTracyPanel.Visible)
                  Clic(F.CmbTracyLabel)
                  F.CmbTracyListBox.SelectedIndex = 7
                  ' List index 7 is battleplan 8. Choosing it also makes the chart panel and its
                  ' image appear.
                  Assert.Equal(DBattl(2, 8, 1), F.CmbTracyLabel.Text)
                  Assert.True(F.PanGraf.Visible And F.GrafBattl.Image IsNot Nothing)
                  Clic(F.CmbTempiBtn)
                  Assert.True(F.CmbTempiPanel.Visible)
                  F.CmbTempiListBox.SelectedIndex = 2
                  Clic(F.CmbSottocicliLabel)
                  Assert.True(F.CmbSottocicliPanel.Visible)
                  F.CmbSottocicliListBox.SelectedIndex = 2
                  Assert.False(F.CmbTempiPanel.Visible Or F.CmbSottocicliPanel.Visible)
                  Assert.Equal("Tempi 3 SottoCicli 2", F.CmbTempiLabel.Text & " " & F.CmbSottocicliLabel.Text)
                  Chiudi_Battl()
                  ' Saved: the archive gives back the instrument, battleplan, tempi and subcycles.
                  Carica_Dati_Battleplan_dei_Form()
                  ' The stored values follow the labels, not the list indexes: instrument index 1
                  ' is saved as 2, tempi index 2 as 3, and subcycles index 2 as 2.
                  Assert.Equal("2 8 3 2", DatiBattlForm(5, 1) & " " & DatiBattlForm(5, 2) & " " & DatiBattlForm(5, 3) & " " & DatiBattlForm(5, 4))
              End Sub)
    End Sub

    <Fact>
    Public Sub Disegni_Restano_al_Loro_Posto_Dopo_Scorrimento_e_Riavvio()
        Avvia_Offline()
        SuGui(Sub()
                  Dim F As FBattl = Apri(6)
                  ' The chosen tool draws line after line; its draw button draws one.
                  Clic(F.BtnLinea)
                  ' BtnLinea stays armed, so the four clicks make two lines, one from each pair.
                  ' The second BtnLinea click disarms it.
                  Clic_Grafico(F, Punto(F, 4970, 1050)) : Clic_Grafico(F, Punto(F, 4990, 1070))
                  Clic_Grafico(F, Punto(F, 4970, 1045)) : Clic_Grafico(F, Punto(F, 4990, 1050))
                  Clic(F.BtnLinea)
                  Clic(F.BtnDistDis) : Clic_Grafico(F, Punto(F, 4980, 1055)) : Clic_Grafico(F, Punto(F, 4995, 1045))
                  ' The ABC click opens the text panel filled with "A". The second ABC gets its
                  ' own text, which gives the counts 2 lines, 1 distance, 2 ABC and 1 Fibonacci.
                  Clic(F.BtnAbcDis) : Clic_Grafico(F, Punto(F, 4975, 1075))
                  Assert.True(F.PanScritta.Visible)
                  Assert.Equal("A", F.TxtScriveGrafico.Text)
                  Clic(F.BtnScriveGrafico)
                  Clic(F.BtnAbcDis) : Clic_Grafico(F, Punto(F, 4996, 1075))
                  F.TxtScriveGrafico.Text = "Massimo"
                  Clic(F.BtnScriveGrafico)
                  Clic(F.BtnFibonDis) : Clic_Grafico(F, Punto(F, 4985, 1042)) : Clic_Grafico(F, Punto(F, 4998, 1062))
                  Assert.Equal("2 1 2 1", Attivi(LineeGrafBattl, 6) & " " & Attivi(DistGrafBattl, 6) & " " & Attivi(AbcGrafBattl, 6) & " " & Attivi(FibonGrafBattl, 6))
                  Dim Controlla = Sub(G As FBattl)
                                      ' At bar 4980 the first line, from 4970/1050 to 4990/1070,
                                      ' is halfway at 1060. The second, from 4970/1045 to
                                      ' 4990/1050, is at 1047.5.
                                      For Each Prezzo As Double In {1060, 1047.5}
                                          Assert.True(Rosso_Vicino(G, Punto(G, 4980, Prezzo)), "linea a " & Prezzo)
                                      Next
                                      Assert.True(Rosso_Vicino(G, Punto(G, 4980, 1055)), "distanza")
                                      Assert.True(Rosso_Vicino(G, Punto(G, 4996, 1075)), "scritta")
                                      ' The Fibonacci from 1042 to 1062 spans 20. Its 61.8% level
                                      ' is 1062 - 0.618 * 20 = 1042 + 20 * 0.382 = 1049.64.
                                      Assert.True(Rosso_Vicino(G, Punto(G, 4992, 1042 + 20 * 0.382)), "Fibonacci 61,8%")
                                  End Sub
                  Controlla(F)
                  Dim Prima As Single = Punto(F, 4980, 1050).X
                  ' Scrolling and redrawing move bar 4980 on the image. The drawings must move
                  ' with it, which the second Controlla checks.
                  F.HScGraf.Value += 12
                  Clic(F.BtnGiorni)
                  Assert.NotEqual(Prima, Punto(F, 4980, 1050).X)
                  Controlla(F)
                  ' A restart: the archives loaded again into empty arrays.
                  Chiudi_Battl()
                  ' The arrays are emptied before the reload, so only what Chiudi_Battl left in
                  ' the archives can bring the drawings back.
                  ReDim LineeGrafBattl(QtFormBattl, QtLineeDistanza, 6)
                  ReDim DistGrafBattl(QtFormBattl, QtLineeDistanza, 6)
                  ReDim AbcGrafBattl(QtFormBattl, QtAbc, 5)
                  ReDim FibonGrafBattl(QtFormBattl, QtFibonacci, 5)
                  Carica_Dati_Linee() : Carica_Dati_Distanze() : Carica_Dati_Abc() : Carica_Dati_Fibonacci()
                  Controlla(Apri_Battl(6))
                  Chiudi_Battl()
              End Sub)
    End Sub

    <Fact>
    Public Sub Il_Punto_del_Mouse_da_la_Data_della_Barra_e_il_Prezzo()
        Avvia_Offline()
        SuGui(Sub()
                  Dim F As FBattl = Apri(10)
                  ' Pixel height of one price unit. Y grows downward, so 1050 lies below 1051 and
                  ' the difference is positive.
                  Dim Unita As Single = Punto(F, 4980, 1050).Y - Punto(F, 4980, 1051).Y
                  Clic(F.BtnLineaDis)
                  ' The click lands 0.4 of a unit below 1050, and the stored price is still
                  ' expected to be 1050.
                  Clic_Grafico(F, Punto(F, 4980, 1050) + New SizeF(0, Unita * 0.4F))
                  ' Three bars past the newest one (17:00), counted on in 15 minutes.
                  Clic_Grafico(F, New PointF(Punto(F, QtMaxStor, 1050).X + 3 * (Punto(F, 4999, 0).X - Punto(F, 4998, 0).X), Punto(F, 4980, 1053).Y))
                  Assert.Equal(Stor(1, 3, 4980, 1) & " " & Stor(1, 3, 4980, 2) & " 1050 11/12/26 17:45 1053", _
                               String.Join(" ", Enumerable.Range(3, 4).Select(Function(k) LineeGrafBattl(10, 1, k))))
                  Chiudi_Battl()
              End Sub)
    End Sub

    <Fact>
    Public Sub Senza_Strumento_un_Clic_sul_Grafico_Non_Cambia_Nulla_e_la_Foto_si_Chiude()
        Avvia_Offline()
        SuGui(Sub()
                  Dim F As FBattl = Apri(11)
                  ' Assert.Same checks that the click left the very same Bitmap object, so the
                  ' chart was not redrawn.
                  Dim Prima As Bitmap = F.GrafBattl.Image
                  Clic_Grafico(F, Punto(F, 4980, 1050))
                  Assert.Same(Prima, F.GrafBattl.Image)
                  Assert.Equal(0, Attivi(LineeGrafBattl, 11) + Attivi(DistGrafBattl, 11) + Attivi(AbcGrafBattl, 11) + Attivi(FibonGrafBattl, 11))
                  ' The photo box is made visible directly, so that its own click handler is the
                  ' only thing that hides it.
                  F.PicFotoGraf.Visible = True
                  Clic(F.PicFotoGraf)
                  Assert.False(F.PicFotoGraf.Visible)
                  Chiudi_Battl()
              End Sub)
    End Sub

    <Fact>
    Public Sub Il_Pannello_Elenca_e_Cancella_Uno_per_Uno()
        Avvia_Offline()
        SuGui(Sub()
                  Dim F As FBattl = Apri(7)
                  Uno_per_Tipo(F)
                  Clic(F.BtnCancDisegni)
                  ' The grids show a line as its start and end with prices, an ABC as its text
                  ' with date and time, and a Fibonacci as its two prices only.
                  Assert.Equal(Stor(1, 3, 4975, 1) & " " & Stor(1, 3, 4975, 2) & " 1060 - " & Stor(1, 3, 4985, 1) & " " & Stor(1, 3, 4985, 2) & " 1070", F.DataGridLinee.Item(1, 1).Value)
                  Assert.Equal("A " & Stor(1, 3, 4995, 1) & " " & Stor(1, 3, 4995, 2), F.DataGridAbc.Item(1, 1).Value)
                  Assert.Equal("1045 - 1065", F.DataGridFibon.Item(1, 1).Value)
                  ' Each delete button is found by its Tag: the kind's letter, then drawing number
                  ' 1.
                  For Each Chiave As String In {"L1", "D1", "A1", "F1"}
                      Clic(F.PanCancDisegni.Controls.OfType(Of Button)().First(Function(B) Chiave.Equals(B.Tag)))
                  Next
                  Assert.Null(F.DataGridDist.Item(1, 1).Value)
                  Clic(F.BtnPanCancDisClose)
                  Assert.False(F.PanCancDisegni.Visible)
                  Chiudi_Battl()
                  ' Reloading after the close gives no active drawing in window 7, so the
                  ' deletions reached the archives.
                  Carica_Dati_Linee() : Carica_Dati_Distanze() : Carica_Dati_Abc() : Carica_Dati_Fibonacci()
                  Assert.Equal(0, Attivi(LineeGrafBattl, 7) + Attivi(DistGrafBattl, 7) + Attivi(AbcGrafBattl, 7) + Attivi(FibonGrafBattl, 7))
              End Sub)
    End Sub

    <Fact>
    Public Sub Cancella_Tutti_Chiede_Prima()
        Avvia_Offline()
        SuGui(Sub()
                  Dim F As FBattl = Apri(12)
                  Uno_per_Tipo(F)
                  For Each Coppia In {Tuple.Create(F.BtnLineaCanc, LineeGrafBattl), Tuple.Create(F.BtnDistCanc, DistGrafBattl), _
                                      Tuple.Create(F.BtnAbcCanc, AbcGrafBattl), Tuple.Create(F.BtnFibonCanc, FibonGrafBattl)}
                      ' Each answer is queued before the click that asks. No leaves the one
                      ' drawing of that kind, and Yes removes it.
                      Rispondi(DialogResult.No)
                      Clic(Coppia.Item1)
                      Assert.Equal(1, Attivi(Coppia.Item2, 12))
                      Rispondi(DialogResult.Yes)
                      Clic(Coppia.Item1)
                      Assert.Equal(0, Attivi(Coppia.Item2, 12))
                  Next
                  ' The deleted line, from 4975/1060 to 4985/1070, passed through 1065 at bar
                  ' 4980, and no red is left there.
                  Assert.False(Rosso_Vicino(F, Punto(F, 4980, 1065)))
                  Chiudi_Battl()
              End Sub)
    End Sub

    <Fact>
    Public Sub Il_Colore_dello_Strumento_Vale_per_i_Nuovi_Disegni_e_Resta()
        Avvia_Offline()
        SuGui(Sub()
                  Dim F As FBattl = Apri(13)
                  ' Inside the colour dialog, child 5 of the BaseColorControl gets a mouse down at
                  ' (2,2) and a click, and then OK closes the dialog.
                  Rispondi_Con(Sub(M)
                                   Dim Base As Control = M.Controls.Cast(Of Control)().First(Function(C) C.GetType().Name = "BaseColorControl")
                                   Evento(Base.Controls(5), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
                                   Clic(Base.Controls(5))
                                   M.Controls.OfType(Of Button)().First(Function(B) B.Text = "OK").PerformClick()
                               End Sub)
                  Clic(F.BtnDistCol)
                  ' The tool's colour is held as an OLE integer at (13,0,0). The button's
                  ' BackColor must show it, and a new distance copies it into field 2 of its
                  ' entry.
                  Dim Colore As Integer = DistGrafBattl(13, 0, 0)
                  Assert.NotEqual(255, Colore)
                  Assert.Equal(ColorTranslator.FromOle(Colore).ToArgb(), F.BtnDistCol.BackColor.ToArgb())
                  Clic(F.BtnDistDis) : Clic_Grafico(F, Punto(F, 4975, 1048)) : Clic_Grafico(F, Punto(F, 4990, 1042))
                  Assert.Equal(Colore, CInt(DistGrafBattl(13, 1, 2)))
                  Chiudi_Battl()
                  ' Zeroing the colour before the reload shows that the value comes back from the
                  ' archive.
                  DistGrafBattl(13, 0, 0) = 0
                  Carica_Dati_Distanze()
                  Assert.Equal(Colore, CInt(DistGrafBattl(13, 0, 0)))
              End Sub)
    End Sub

    <Fact>
    Public Sub La_Scritta_Senza_Punto_e_Virgola_e_il_Pannello_si_Chiude()
        Avvia_Offline()
        SuGui(Sub()
                  Dim F As FBattl = Apri(14)
                  Clic(F.BtnAbcDis) : Clic_Grafico(F, Punto(F, 4990, 1050))
                  ' The panel is closed without writing, so the write button afterwards adds
                  ' nothing.
                  Clic(F.BtnClosePanScritta)
                  Assert.False(F.PanScritta.Visible)
                  Clic(F.BtnScriveGrafico)
                  Assert.Equal(0, Attivi(AbcGrafBattl, 14))
                  Clic(F.BtnAbcDis) : Clic_Grafico(F, Punto(F, 4990, 1050))
                  ' The semicolon comes back from the archive as a comma. Fields 1, 3, 4 and 5
                  ' hold the active flag, the text, the date and time, and the price.
                  F.TxtScriveGrafico.Text = "Top;1"
                  Clic(F.BtnScriveGrafico)
                  Chiudi_Battl()
                  ReDim AbcGrafBattl(QtFormBattl, QtAbc, 5)
                  Carica_Dati_Abc()
                  Assert.Equal("1 Top,1 " & Stor(1, 3, 4990, 1) & " " & Stor(1, 3, 4990, 2) & " 1050", _
                               AbcGrafBattl(14, 1, 1) & " " & AbcGrafBattl(14, 1, 3) & " " & AbcGrafBattl(14, 1, 4) & " " & AbcGrafBattl(14, 1, 5))
              End Sub)
    End Sub

    <Fact>
    Public Sub Un_Piano_Esportato_e_Importato_in_una_Finestra_Vuota_da_lo_Stesso_Grafico()
        Avvia_Offline()
        Dim Nome As String = IO.Path.Combine(IO.Path.GetTempPath(), "battl_esportato.txt")
        ' Any file from an earlier run is removed, so the import can only read what this run
        ' exports. File.Delete does not throw when the file is missing.
        IO.File.Delete(Nome)
        SuGui(Sub()
                  Dim F As FBattl = Apri(8)
                  Uno_per_Tipo(F)
                  ' The check box is ticked before the export, so the import must carry it into
                  ' Indicatore and the target's check box.
                  Clic(F.ChkIndicAdatt)
                  Clic(Ctl(F, "BtnImpExp"))
                  ' Open, the panel reaches BtnExp's right edge plus 4. Closed, it is as wide as
                  ' its toggle button plus 4.
                  Assert.Equal(F.BtnExp.Right + 4, F.PanImpExp.Width)
                  Rispondi_File(Nome)
                  Clic(F.BtnExp)
                  Clic(Ctl(F, "BtnImpExp"))
                  Assert.Equal(Ctl(F, "BtnImpExp").Width + 4, F.PanImpExp.Width)
                  Dim Vuota As FBattl = Apri(9, False)
                  Rispondi_File(Nome)
                  Clic(Vuota.BtnImp)
                  ' The & "" turns Nothing into an empty string, so unset fields compare equal in
                  ' both windows.
                  For k As Integer = 1 To 25
                      Assert.Equal(DatiBattlForm(8, k) & "", DatiBattlForm(9, k) & "")
                  Next
                  Assert.True(Indicatore(1, 9, 0, 0) And Vuota.ChkIndicAdatt.Checked)
                  Assert.Equal(Enumerable.Range(1, 6).Select(Function(k) LineeGrafBattl(8, 1, k) & ""), Enumerable.Range(1, 6).Select(Function(k) LineeGrafBattl(9, 1, k) & ""))
                  Dim A As Bitmap = F.GrafBattl.Image, B As Bitmap = Vuota.GrafBattl.Image
                  Assert.Equal(A.Size, B.Size)
                  ' Every third pixel in both directions is compared.
                  For X As Integer = 0 To A.Width - 1 Step 3
                      For Y As Integer = 0 To A.Height - 1 Step 3
                          Assert.Equal(A.GetPixel(X, Y), B.GetPixel(X, Y))
                      Next
                  Next
                  Chiudi_Battl()
              End Sub)
    End Sub

End Class
