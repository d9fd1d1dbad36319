''' <summary>
''' Computes chart indicators for one form from the stored history Stor and writes them into the
''' shared array Indicatore, indexed as (NInd, NForm, slot, position), with position QtMaxStor
''' holding the newest value. Calcola_Tutti_Indicatori walks the enabled indicators. For each one,
''' Calcola_Indicatori turns on a busy label on the matching MDI child and passes the number to a
''' single routine. Most routines take a base length from DBattl, column 7 when indicator 1 is
''' enabled for the form and column 3 otherwise, and derive window lengths from it. They fill slot
''' 3, and for some also slot 5, from the first position with a full window up to QtMaxStor. Several
''' keep a flag at (NInd, NForm, 0, 1): the first call fills the whole series, and later calls shift
''' it down one position and compute only the newest end. Those later calls therefore expect the
''' history to have advanced by exactly one position between calls.
''' </summary>
Module MIndicatori1

    ''' <summary>
    ''' Runs every indicator from 2 to QtIndicatori whose enabled flag at (NInd, NForm, 0, 0) is
    ''' True, one after another, so indicators that read another's output depend on this ascending
    ''' order. Index 1 is left out; the routines below only read its flag, to pick column 7 or
    ''' column 3 of DBattl as their base length.
    ''' </summary>
    Sub Calcola_Tutti_Indicatori(ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        For NInd = 2 To QtIndicatori
            ' Numbers with no Case in Calcola_Indicatori still pass here and only toggle the busy
            ' label. Row 27, for instance, is filled by NEW_IperC_IperV_Standard as NInd + 1 when
            ' 26 runs.
            If Indicatore(NInd, NForm, 0, 0) = True Then
                Calcola_Indicatori(NInd, NForm, NSot, NBattl)
            End If
            ' Yields to the message loop between indicators so the busy label and the windows
            ' repaint; other UI events, including ones that start calculations, can run here too.
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Wraps one indicator's calculation between turning the busy label on and off on the MDI child
    ''' for NForm, and dispatches NInd to its routine. The label is set before any work starts and
    ''' cleared only after the routine returns.
    ''' </summary>
    Sub Calcola_Indicatori(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim F As Form
        ' Finds the child by caption: its nine characters after the first (Substring(1, 9)),
        ' spaces removed, must equal "Battl." & NForm, so NForm 3 needs them to reduce to
        ' "Battl.3". Exit For stops at the first match. If no child matches, the calculation still
        ' runs, just without a label.
        For Each F In FMdi.MdiChildren
            If Replace(F.Text.Substring(1, 9), " ", "") = "Battl." & NForm Then
                DirectCast(F, FBattl).Attiva_Disattiva_Label_In_Elaborazione_Dati(True)
                Exit For
            End If
        Next
        ' Each routine receives NInd itself and derives its window lengths from it, so for example
        ' 10 to 13 share one routine and differ only in the divisor applied to the base length.
        Select Case NInd
            Case 5 : Call Indicatore_Volumi(NForm, NSot, NBattl)
            Case 10 To 13 : New_Media_Standard(NInd, NForm, NSot, NBattl)
            Case 20 To 22 : NEW_Velocità_Ciclica(NInd, NForm, NSot, NBattl)
            ' Writes two rows, 26 and 27, in one call.
            Case 26 : NEW_IperC_IperV_Standard(NInd, NForm, NSot, NBattl)
            Case 30 To 33 : New_Media_Centrata(NInd, NForm, NSot, NBattl)
            Case 36 : NEW_Velocità_Centrata(NInd, NForm, NSot, NBattl)
            Case 40 To 42 : NEW_Oscillatore_Centrato(NInd, NForm, NSot, NBattl)
            Case 46 : NEW_Indicatore_Centrato(NInd, NForm, NSot, NBattl)
        End Select
        ' Same caption match as above. This runs only after the routine returns normally; of the
        ' routines dispatched here, only Indicatore_Volumi catches its own exceptions, so an
        ' exception from any other routine leaves the label on and propagates to the caller.
        For Each F In FMdi.MdiChildren
            If Replace(F.Text.Substring(1, 9), " ", "") = "Battl." & NForm Then
                DirectCast(F, FBattl).Attiva_Disattiva_Label_In_Elaborazione_Dati(False)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a level profile for indicator 5 over the newest DatiBattlForm(NForm, 10) bars of one
    ''' Stor column. Field 3 values are grouped into cells of size Correz. Each bar's field 4 amount
    ''' is split evenly over the cells its value crossed since the bar before, and slot 4 sums those
    ''' shares per cell. Slot 3 holds the cell count at index 0 and each cell's level at indexes 1
    ''' and up. Every call rebuilds both slots; there is no incremental path.
    ''' </summary>
    Sub Indicatore_Volumi(ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, XA, XB, NumCol, StSup, StInf As Integer
        Dim PrezzoMin, PrezzoMax As Double
        Dim QtaCelle, SommaVolMedioGiornaliero() As Double
        Dim DifCellaValNext() As Integer
        Dim CellaPrezzo As Integer
        Dim Correz As Double

        ' Any exception in the body lands in the Catch below, which leaves slots 3 and 4 as far as
        ' they got.
        Try
            ' Correz is the cell size, the step used to turn a change of field 3 into a whole
            ' number of cells. It depends on NSot (1 to 7) and NBattl (1 to 14), and is never
            ' larger for a higher NBattl within the same NSot. Any pair outside this table leaves
            ' Correz at 0.
            Select Case NSot
                Case 1
                    Select Case NBattl
                        Case 1 To 4 : Correz = 50
                        Case 5 To 6 : Correz = 25
                        Case 7 To 8 : Correz = 10
                        Case 9 To 11 : Correz = 5
                        Case 12 To 14 : Correz = 5
                    End Select
                Case 2
                    Select Case NBattl
                        Case 1 To 4 : Correz = 10
                        Case 5 To 6 : Correz = 5
                        Case 7 To 8 : Correz = 2
                        Case 9 To 11 : Correz = 1
                        Case 12 To 14 : Correz = 1
                    End Select
                Case 3
                    Select Case NBattl
                        Case 1 To 4 : Correz = 10
                        Case 5 To 6 : Correz = 5
                        Case 7 To 8 : Correz = 2
                        Case 9 To 11 : Correz = 1
                        Case 12 To 14 : Correz = 1
                    End Select
                Case 4
                    Select Case NBattl
                        Case 1 To 4 : Correz = 0.05
                        Case 5 To 6 : Correz = 0.05
                        Case 7 To 8 : Correz = 0.02
                        Case 9 To 11 : Correz = 0.01
                        Case 12 To 14 : Correz = 0.01
                    End Select
                Case 5
                    Select Case NBattl
                        Case 1 To 4 : Correz = 5
                        Case 5 To 6 : Correz = 2
                        Case 7 To 8 : Correz = 1
                        Case 9 To 11 : Correz = 0.5
                        Case 12 To 14 : Correz = 0.5
                    End Select
                Case 6
                    Select Case NBattl
                        Case 1 To 4 : Correz = 5
                        Case 5 To 6 : Correz = 2
                        Case 7 To 8 : Correz = 1
                        Case 9 To 11 : Correz = 0.5
                        Case 12 To 14 : Correz = 0.5
                    End Select
                Case 7
                    Select Case NBattl
                        Case 1 To 4 : Correz = 0.001
                        Case 5 To 6 : Correz = 0.0005
                        Case 7 To 8 : Correz = 0.0002
                        Case 9 To 11 : Correz = 0.0001
                        Case 12 To 14 : Correz = 0.0001
                    End Select
            End Select
            ' Column of Stor to read, taken from DBattl column 2, the same lookup every routine
            ' here starts with.
            NumCol = DBattl(NSot, NBattl, 2)

            ReDim SommaVolMedioGiornaliero(DatiBattlForm(NForm, 10))
            ReDim DifCellaValNext(DatiBattlForm(NForm, 10))
            For I = 1 To DatiBattlForm(NForm, 10)

                ' Signed count of cells between this bar and the one before it; positive means the
                ' value rose. The Double quotient is stored in an Integer, so it is rounded to the
                ' nearest whole, with half values going to the even neighbour. Example: Correz
                ' 0.5, newer 101.5 and older 100 give +3; the reverse gives -3. With Correz 0 the
                ' quotient is infinite or NaN, the conversion throws, and control goes to the
                ' Catch.
                DifCellaValNext(I) = (Stor(NSot, NumCol, QtMaxStor - I + 1, 3) - Stor(NSot, NumCol, QtMaxStor - I, 3)) / Correz
                ' A bar that stayed within one cell counts as a one-cell rise. The division below
                ' then never sees 0, and the bar later takes the positive branch, filling only its
                ' own cell with its whole amount.
                If DifCellaValNext(I) = 0 Then DifCellaValNext(I) = 1
                ' Share per cell: field 4 of the same bar divided by the cells moved. Example: 900
                ' over 3 cells gives 300 per cell.
                SommaVolMedioGiornaliero(I) = Stor(NSot, NumCol, QtMaxStor - I + 1, 4) / Math.Abs(DifCellaValNext(I))

                Application.DoEvents()
            Next

            ' After this loop PrezzoMax holds the highest and PrezzoMin the lowest value of the last
            ' DatiBattlForm(NForm, 10) bars.
            PrezzoMin = Stor(NSot, NumCol, QtMaxStor, 3)
            PrezzoMax = PrezzoMin
            ' Starts at 2 because the newest bar, I = 1, already supplied the starting low and
            ' high. With a window of 1 bar the loop does not run and low equals high.
            For I = 2 To DatiBattlForm(NForm, 10)
                If Stor(NSot, NumCol, QtMaxStor - I + 1, 3) > PrezzoMax Then PrezzoMax = Stor(NSot, NumCol, QtMaxStor - I + 1, 3)
                If Stor(NSot, NumCol, QtMaxStor - I + 1, 3) < PrezzoMin Then PrezzoMin = Stor(NSot, NumCol, QtMaxStor - I + 1, 3)
                Application.DoEvents()
            Next

            ' Number of cells from the low to the high, both inclusive. Example: low 100, high
            ' 102.5, Correz 0.5 give Int(2.5 / 0.5) + 1 = 6 cells. A flat window, where every
            ' value is equal, gives 1 cell.
            QtaCelle = Int((PrezzoMax - PrezzoMin) / Correz) + 1

            ' Index 0 of slot 3 holds the cell count. Indexes 1 to QtaCelle hold each cell's
            ' price level, starting at the low: 100, 100.5 … 102.5 in the example above.
            Indicatore(5, NForm, 3, 0) = QtaCelle
            For I = 1 To CInt(QtaCelle)
                Indicatore(5, NForm, 3, I) = PrezzoMin + (I - 1) * Correz
                Application.DoEvents()
            Next
            ' Slot 4 is summed afresh on every calculation.
            For I = 0 To QtMaxStor
                Indicatore(5, NForm, 4, I) = 0
            Next

            ' Second pass over the same bars. Each share is spread over the cells the move
            ' covered: the range ends at the bar's own cell for a rise and starts from it for a
            ' fall.
            For I = 1 To DatiBattlForm(NForm, 10)
                ' Cell of this bar's value: whole cells from the low, plus 1, as the levels above
                ' start at index 1 (the high falls in cell QtaCelle).
                CellaPrezzo = Int((Stor(NSot, NumCol, QtMaxStor - I + 1, 3) - PrezzoMin) / Correz) + 1
                ' Rise, or a flat bar turned into a rise of 1 above. The range is the
                ' DifCellaValNext(I) cells ending at the bar's own cell, the cells it climbed
                ' through. Example: cell 4 after a 3-cell rise gets 300 added to each of cells 2,
                ' 3 and 4.
                If DifCellaValNext(I) > 0 Then
                    StSup = CellaPrezzo - DifCellaValNext(I) + 1
                    ' The range can start below cell 1 when the bar before lies under the low.
                    ' This can happen for the oldest bar, whose predecessor is outside the
                    ' low/high scan. In that case the whole share goes to the bar's own cell
                    ' alone, not to a clipped range.
                    If StSup < 1 Then StSup = CellaPrezzo

                    For XA = StSup To CellaPrezzo
                        ' Shares add up, so a cell crossed by several bars collects one share from
                        ' each of them.
                        Indicatore(5, NForm, 4, XA) = Indicatore(5, NForm, 4, XA) + SommaVolMedioGiornaliero(I)
                        Application.DoEvents()
                    Next
                Else
                    ' Fall: the range is the |DifCellaValNext(I)| cells starting at the bar's own
                    ' cell and going up, the cells it fell through. Example: cell 2 after a 2-cell
                    ' fall gets the share added to cells 2 and 3.
                    StInf = CellaPrezzo + Math.Abs(DifCellaValNext(I)) - 1
                    If StInf < CellaPrezzo Then StInf = CellaPrezzo

                    For XB = CellaPrezzo To StInf
                        Indicatore(5, NForm, 4, XB) = Indicatore(5, NForm, 4, XB) + SommaVolMedioGiornaliero(I)
                        Application.DoEvents()
                    Next
                End If
                Application.DoEvents()
            Next
        Catch ex As Exception
            ' One generic message for any failure. The Sub then returns normally, so
            ' Calcola_Indicatori still clears the busy label.
            MessageBox.Show("Errore nel Calcolo Indicatore Volumi")
        End Try
    End Sub

    ''' <summary>
    ''' Trailing moving average of field 3 for indicators 10 to 13, written to slot 3. The window is
    ''' the base length divided by 2, 4, 8 or 16, truncated by Int: base 20 gives 10, 5, 2 and 1. A
    ''' window of 0 (for 13, any base below 16) makes Average throw on an empty sequence on the
    ''' first call, and nothing here catches it.
    ''' </summary>
    Public Sub New_Media_Standard(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, J As Integer
        Dim CoordFin, CoordIni As Integer
        Dim SommaCelle As Double
        ' QtMaxStor + 1 elements, one per Stor position, so that array index and history position
        ' match.
        Dim MediaCelle(QtMaxStor) As Double

        Dim NumCol As Integer = DBattl(NSot, NBattl, 2)
        Dim IndAllineaz As Integer
        ' Indicator 1's enabled flag picks the base length: DBattl column 7 when it is set, column
        ' 3 otherwise. Every routine below opens with this same switch.
        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 10 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 2)
                Case 11 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 4)
                Case 12 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 8)
                Case 13 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 16)
            End Select
        Else
            Select Case NInd
                Case 10 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 2)
                Case 11 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 4)
                Case 12 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 8)
                Case 13 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 16)
            End Select
        End If

        ' First call for this indicator and form: fill the whole series. The flag set at the end
        ' makes later calls take the incremental path.
        If Indicatore(NInd, NForm, 0, 1) = False Then

            CoordFin = QtMaxStor
            ' The oldest stored position is QtMaxStor - (QtaDatiStor(NumCol) - 1); starting
            ' IndAllineaz after it keeps every window inside stored data. Example: QtMaxStor 1000,
            ' QtaDatiStor 300 and window 10 give a start of 711, whose window spans positions 702
            ' to 711.
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz

            ' Copies field 3 of this column into a flat array so that Skip/Take can slice it by
            ' position; Stor itself is multi-dimensional.
            For I = 0 To QtMaxStor
                MediaCelle(I) = Stor(NSot, NumCol, I, 3)
                Application.DoEvents()
            Next

            For I = CoordFin To CoordIni Step -1
                ' Skip(I - IndAllineaz + 1).Take(IndAllineaz) selects the IndAllineaz values
                ' ending at I. Example: window 4 at position 100 averages positions 97 to 100.
                Indicatore(NInd, NForm, 3, I) = MediaCelle.Skip(I - IndAllineaz + 1).Take(IndAllineaz).Average
                Application.DoEvents()
            Next
            ' The incremental path reuses values computed with whatever window was in force at
            ' that time. A change of base length or of indicator 1's switch therefore needs this
            ' flag set back to False to get a full rebuild.
            Indicatore(NInd, NForm, 0, 1) = True
        Else

            ' Incremental path. It assumes the history moved down by exactly one position since
            ' the last call, so every stored average moves down with it and only the newest needs
            ' computing.
            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz

            ' Shifts upward, so each entry is copied from its neighbour before that neighbour is
            ' overwritten in the next step.
            For I = CoordIni To CoordFin - 1
                Indicatore(NInd, NForm, 3, I) = Indicatore(NInd, NForm, 3, I + 1)
                Application.DoEvents()
            Next

            ' The newest average is summed directly over the same window the LINQ form uses,
            ' Stor(QtMaxStor - IndAllineaz + 1) to Stor(QtMaxStor). SommaCelle is reset so the sum
            ' starts at 0.
            I = CoordFin : SommaCelle = 0
            For J = 0 To IndAllineaz - 1
                SommaCelle = SommaCelle + Stor(NSot, NumCol, I - J, 3)
                Application.DoEvents()
            Next

            ' A window of 0 divides 0 by 0 here and stores NaN.
            Indicatore(NInd, NForm, 3, I) = SommaCelle / IndAllineaz
        End If
    End Sub

    Public Sub New_Media_Centrata(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, J As Integer
        Dim CoordIni, CoordFin, NumCol, Meta As Integer
        Dim MediaCelle(QtMaxStor) As Double

        NumCol = DBattl(NSot, NBattl, 2)
        Dim IndAllineaz As Integer

        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 30 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 2)
                Case 31 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 4)
                Case 32 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 8)
                Case 33 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 16)
            End Select
        Else
            Select Case NInd
                Case 30 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 2)
                Case 31 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 4)
                Case 32 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 8)
                Case 33 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 16)
            End Select
        End If

        ' Example: window 10 gives Meta 5, and window 5 gives Meta 2 because Int truncates.
        Meta = Int(IndAllineaz / 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        ' Padding: the last Meta + 1 positions all take the newest value, because their moved
        ' source would lie past QtMaxStor. Example: QtMaxStor 1000, Meta 5 fills positions 995 to
        ' 1000.
        For I = CoordFin To CoordIni Step -1
            MediaCelle(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = 1

        ' The other positions take the value Meta places later, MediaCelle(I) = Stor(I + Meta).
        ' Index 0 is not filled and stays 0.
        For I = CoordFin To CoordIni Step -1
            MediaCelle(I) = Stor(NSot, NumCol, I + Meta, 3)
            Application.DoEvents()
        Next


        If Indicatore(NInd, NForm, 0, 1) = False Then
            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz

            For I = CoordFin To CoordIni Step -1
                ' A trailing window over the moved copy is a centred window over field 3. Example:
                ' window 10, Meta 5, position 100 averages MediaCelle 91 to 100, which are Stor 96
                ' to 105.
                Indicatore(NInd, NForm, 3, I) = MediaCelle.Skip(I - IndAllineaz + 1).Take(IndAllineaz).Average
                Application.DoEvents()
            Next
            Indicatore(NInd, NForm, 0, 1) = True
        Else
            ' Incremental path: shift as in New_Media_Standard, then recompute the IndAllineaz
            ' newest positions rather than just one. Windows ending at QtMaxStor - Meta or later
            ' contain padded values, and the padding changes each time a new value arrives.
            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz

            For I = CoordIni To CoordFin - 1
                Indicatore(NInd, NForm, 3, I) = Indicatore(NInd, NForm, 3, I + 1)
                Application.DoEvents()
            Next

            I = CoordFin
            For J = 0 To IndAllineaz - 1
                ' Position I - J gets the window ending there. The IndAllineaz recomputed
                ' positions include all Meta + 1 windows that reach into the padding.
                Indicatore(NInd, NForm, 3, I - J) = MediaCelle.Skip(I - J - IndAllineaz + 1).Take(IndAllineaz).Average
                Application.DoEvents()
            Next
        End If
    End Sub

    ''' <summary>
    ''' For indicators 20 to 22, slot 3 holds the change per position of a trailing average of field
    ''' 3, and slot 5 holds a trailing average of that change. The velocity window is base/2, /4 or
    ''' /8; the smoothing window is always base/8. After the first full pass, later calls shift both
    ''' slots and compute only their newest values.
    ''' </summary>
    Public Sub NEW_Velocità_Ciclica(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I As Integer
        Dim CoordFin, CoordIni, NumCol As Integer
        Dim MediaCelleP(QtMaxStor) As Double 'Patch
        Dim MediaCelle(QtMaxStor) As Double     'CicloMedio Velocità
        Dim MediaCelleSing(QtMaxStor) As Double  'CicloMedio Velocità per Media Singola

        Dim IndAllineazVel, IndAllineazSing As Integer

        NumCol = DBattl(NSot, NBattl, 2)

        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 20 : IndAllineazVel = Int(DBattl(NSot, NBattl, 7) / 2)
                Case 21 : IndAllineazVel = Int(DBattl(NSot, NBattl, 7) / 4)
                Case 22 : IndAllineazVel = Int(DBattl(NSot, NBattl, 7) / 8)
            End Select
            IndAllineazSing = Int(DBattl(NSot, NBattl, 7) / 8)
        Else
            Select Case NInd
                Case 20 : IndAllineazVel = Int(DBattl(NSot, NBattl, 3) / 2)
                Case 21 : IndAllineazVel = Int(DBattl(NSot, NBattl, 3) / 4)
                Case 22 : IndAllineazVel = Int(DBattl(NSot, NBattl, 3) / 8)
            End Select
            IndAllineazSing = Int(DBattl(NSot, NBattl, 3) / 8)
        End If

        ' Overwritten before use in both branches below.
        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineazVel

        For I = 0 To QtMaxStor
            MediaCelleP(I) = Stor(NSot, NumCol, I, 3)
            Application.DoEvents()
        Next

        If Indicatore(NInd, NForm, 0, 1) = False Then  'Inizializzazione
            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineazVel
            ' Runs one position past CoordIni, down to CoordIni - 1, so the difference at CoordIni
            ' has its predecessor.
            For I = CoordFin To CoordIni - 1 Step -1
                'Per velocita
                MediaCelle(I) = MediaCelleP.Skip(I - IndAllineazVel + 1).Take(IndAllineazVel).Average
                Application.DoEvents()
            Next

            For I = CoordFin To CoordIni Step -1
                ' The difference of two consecutive trailing averages equals (newest value − value
                ' dropped) / window. Example: window 4 with values 10, 12, 14, 16, 18 at positions
                ' 96 to 100 gives averages 15 at 100 and 13 at 99, so slot 3 at 100 is 2 = (18 −
                ' 10) / 4.
                Indicatore(NInd, NForm, 3, I) = (MediaCelle(I) - MediaCelle(I - 1))
                Application.DoEvents()
            Next

            ' Snapshot of the whole slot 3 row, positions this call did not write included, so
            ' Skip/Take can average it.
            For I = 0 To QtMaxStor
                MediaCelleSing(I) = Indicatore(NInd, NForm, 3, I)
                Application.DoEvents()
            Next

            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineazSing
            For I = CoordFin To CoordIni Step -1
                'Per velocita
                Indicatore(NInd, NForm, 5, I) = MediaCelleSing.Skip(I - IndAllineazSing + 1).Take(IndAllineazSing).Average
                Application.DoEvents()
            Next
            Indicatore(NInd, NForm, 0, 1) = True
        Else
            ' Incremental path: shift slot 3 down one position, then compute only the newest
            ' difference.
            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineazVel
            For I = CoordIni To CoordFin - 1
                Indicatore(NInd, NForm, 3, I) = Indicatore(NInd, NForm, 3, I + 1)
                Application.DoEvents()
            Next

            ' Two iterations only, QtMaxStor and QtMaxStor - 1: the two averages the newest
            ' difference needs.
            For I = QtMaxStor To QtMaxStor - 1 Step -1
                MediaCelle(I) = MediaCelleP.Skip(I - IndAllineazVel + 1).Take(IndAllineazVel).Average
                Application.DoEvents()
            Next

            I = QtMaxStor
            Indicatore(NInd, NForm, 3, I) = (MediaCelle(I) - MediaCelle(I - 1))
            ' Slot 5 is shifted over the range bounded by the velocity window; its newest value is
            ' filled after slot 3 has been refreshed.
            For I = CoordIni To CoordFin - 1
                Indicatore(NInd, NForm, 5, I) = Indicatore(NInd, NForm, 5, I + 1)
                Application.DoEvents()
            Next

            ' A fresh snapshot, so the newest slot 3 value written just above is part of the last
            ' smoothing window.
            For I = 0 To QtMaxStor
                MediaCelleSing(I) = Indicatore(NInd, NForm, 3, I)
                Application.DoEvents()
            Next

            I = QtMaxStor
            Indicatore(NInd, NForm, 5, I) = (MediaCelleSing.Skip(I - IndAllineazSing + 1).Take(IndAllineazSing).Average)
        End If
    End Sub

    ''' <summary>
    ''' For indicator 26, writes two rows over the Correz = base/2 values ending at each position.
    ''' Row NInd gets the value minus the lowest of them, so it is never negative; row NInd + 1 gets
    ''' the value minus the highest, so it is never positive. Slot 5 of both rows averages slot 3
    ''' over base/8 positions. Only NInd's flag is set, so row NInd + 1 always follows NInd's path.
    ''' </summary>
    Public Sub NEW_IperC_IperV_Standard(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        ' Here Correz is an Integer window length, not a cell size as in Indicatore_Volumi.
        Dim I, J, CoordIni, CoordFin, NumCol, Correz, IndAllineaz As Integer
        Dim Min, Max, SommaIperC, SommaIperV As Double
        Dim MediaCelle(QtMaxStor), MediaIperC(QtMaxStor), MediaIperV(QtMaxStor) As Double

        NumCol = DBattl(NSot, NBattl, 2)
        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 26 : Correz = Int(DBattl(NSot, NBattl, 7) / 2)
            End Select
            IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 8)
        Else
            Select Case NInd
                Case 26 : Correz = Int(DBattl(NSot, NBattl, 3) / 2)
            End Select
            IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 8)
        End If

        For I = 0 To QtMaxStor
            MediaCelle(I) = Stor(NSot, NumCol, I, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz

        If Indicatore(NInd, NForm, 0, 1) = False Then
            For I = CoordFin To CoordIni Step -1
                Min = MediaCelle.Skip(I - Correz + 1).Take(Correz).Min
                Max = MediaCelle.Skip(I - Correz + 1).Take(Correz).Max
                ' Example: window values 5, 8, 6 with current value 6 give 6 − 5 = 1 in row NInd
                ' and 6 − 8 = −2 in row NInd + 1.
                Indicatore(NInd, NForm, 3, I) = MediaCelle(I) - Min
                Indicatore(NInd + 1, NForm, 3, I) = MediaCelle(I) - Max
                Application.DoEvents()
            Next

            ' Snapshots of both slot 3 rows, so slot 5 can be averaged with Skip/Take.
            For I = 0 To QtMaxStor
                MediaIperC(I) = Indicatore(NInd, NForm, 3, I)
                MediaIperV(I) = Indicatore(NInd + 1, NForm, 3, I)
                Application.DoEvents()
            Next

            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz

            For I = CoordFin To CoordIni Step -1
                Indicatore(NInd, NForm, 5, I) = MediaIperC.Skip(I - IndAllineaz + 1).Take(IndAllineaz).Average
                Indicatore(NInd + 1, NForm, 5, I) = MediaIperV.Skip(I - IndAllineaz + 1).Take(IndAllineaz).Average
                Application.DoEvents()
            Next
            Indicatore(NInd, NForm, 0, 1) = True
        Else
            ' Incremental path: shift both rows' slot 3 down one position, refill the newest from
            ' its window, then do the same for slot 5.
            For I = CoordIni To CoordFin - 1
                Indicatore(NInd, NForm, 3, I) = Indicatore(NInd, NForm, 3, I + 1)
                Indicatore(NInd + 1, NForm, 3, I) = Indicatore(NInd + 1, NForm, 3, I + 1)
                Application.DoEvents()
            Next

            I = CoordFin
            Min = MediaCelle.Skip(I - Correz + 1).Take(Correz).Min
            Max = MediaCelle.Skip(I - Correz + 1).Take(Correz).Max
            Indicatore(NInd, NForm, 3, I) = MediaCelle(I) - Min
            Indicatore(NInd + 1, NForm, 3, I) = MediaCelle(I) - Max

            For I = CoordIni To CoordFin - 1
                Indicatore(NInd, NForm, 5, I) = Indicatore(NInd, NForm, 5, I + 1)
                Indicatore(NInd + 1, NForm, 5, I) = Indicatore(NInd + 1, NForm, 5, I + 1)
                Application.DoEvents()
            Next

            ' SommaIperC and SommaIperV are locals that start at 0 on every call, so this single
            ' pass sums the IndAllineaz newest slot 3 values of each row.
            I = CoordFin
            For J = 0 To IndAllineaz - 1
                SommaIperC = SommaIperC + Indicatore(NInd, NForm, 3, I - J)
                SommaIperV = SommaIperV + Indicatore(NInd + 1, NForm, 3, I - J)
                Application.DoEvents()
            Next
            Indicatore(NInd, NForm, 5, I) = SommaIperC / IndAllineaz
            Indicatore(NInd + 1, NForm, 5, I) = SommaIperV / IndAllineaz
        End If
    End Sub

    ''' <summary>
    ''' For indicator 36, slot 3 holds the change per position of a centred average of field 3. The
    ''' window is Correz = base/2, over a copy moved Meta = Correz/2 earlier and padded with the
    ''' newest value, as in New_Media_Centrata. Slot 5 averages slot 3 over base/8 positions. After
    ''' the first full pass, later calls shift both slots and recompute only the newest value of
    ''' each.
    ''' </summary>
    Sub originale_NEW_Velocità_Centrata(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, CoordFin, CoordIni, Correz, Meta, NumCol, IndAllineaz As Integer
        Dim MediaCelle(QtMaxStor) As Double     'CicloMedio Velocità
        Dim MediaCelleP(QtMaxStor) As Double 'Patch
        Dim MediaCelleSing(QtMaxStor) As Double  'CicloMedio Velocità per Media Singola

        NumCol = DBattl(NSot, NBattl, 2)
        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 36 : Correz = Int(DBattl(NSot, NBattl, 7) / 2)
            End Select
            IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 8)
        Else
            Select Case NInd
                Case 36 : Correz = Int(DBattl(NSot, NBattl, 3) / 2)
            End Select
            IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 8)
        End If

        Meta = Int(Correz / 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        ' Padded copy: the last Meta + 1 positions repeat the newest value, and the others take
        ' Stor(I + Meta).
        For I = CoordFin To CoordIni Step -1
            MediaCelleP(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = 1

        For I = CoordFin To CoordIni Step -1
            MediaCelleP(I) = Stor(NSot, NumCol, I + Meta, 3)
            Application.DoEvents()
        Next

        If Indicatore(NInd, NForm, 0, 1) = False Then
            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz

            ' One extra average at CoordIni - 1 feeds the difference at CoordIni.
            For I = CoordFin To CoordIni - 1 Step -1
                MediaCelle(I) = MediaCelleP.Skip(I - Correz + 1).Take(Correz).Average
                Application.DoEvents()
            Next

            ' Each difference equals (moved value entering − moved value leaving) / Correz, as in
            ' the trailing case.
            For I = CoordFin To CoordIni Step -1
                Indicatore(NInd, NForm, 3, I) = (MediaCelle(I) - MediaCelle(I - 1))
                Application.DoEvents()
            Next

            For I = 0 To QtMaxStor
                MediaCelleSing(I) = Indicatore(NInd, NForm, 3, I)
                Application.DoEvents()
            Next

            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz

            For I = CoordFin To CoordIni Step -1
                Indicatore(NInd, NForm, 5, I) = MediaCelleSing.Skip(I - IndAllineaz + 1).Take(IndAllineaz).Average
                Application.DoEvents()
            Next

            Indicatore(NInd, NForm, 0, 1) = True
        Else
            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz

            ' Incremental path: shift slot 3 down one position, then recompute the two newest
            ' averages and their difference.
            For I = CoordIni To CoordFin - 1
                Indicatore(NInd, NForm, 3, I) = Indicatore(NInd, NForm, 3, I + 1)
                Application.DoEvents()
            Next

            For I = QtMaxStor To QtMaxStor - 1 Step -1
                MediaCelle(I) = MediaCelleP.Skip(I - Correz + 1).Take(Correz).Average
                Application.DoEvents()
            Next

            I = QtMaxStor
            Indicatore(NInd, NForm, 3, I) = (MediaCelle(I) - MediaCelle(I - 1))

            ' Slot 5 shifts over the same Correz-bounded range as slot 3 before its newest value
            ' is averaged from a fresh slot 3 snapshot.
            For I = CoordIni To CoordFin - 1
                Indicatore(NInd, NForm, 5, I) = Indicatore(NInd, NForm, 5, I + 1)
                Application.DoEvents()
            Next

            For I = 0 To QtMaxStor
                MediaCelleSing(I) = Indicatore(NInd, NForm, 3, I)
                Application.DoEvents()
            Next

            I = QtMaxStor
            Indicatore(NInd, NForm, 5, I) = MediaCelleSing.Skip(I - IndAllineaz + 1).Take(IndAllineaz).Average
        End If
    End Sub

    ''' <summary>
    ''' For indicator 36, slot 3 holds the change per position of a centred average of field 3. The
    ''' window is Correz = base/2, over a copy moved Correz/2 earlier and padded with the newest
    ''' value. Slot 5 is a trailing average of slot 3 over base/8 positions. Both are rebuilt in
    ''' full on every call; the flag set at the end is not read in this routine.
    ''' </summary>
    Sub NEW_Velocità_Centrata(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, CoordFin, CoordIni, Correz, Meta, NumCol, IndAllineaz As Integer
        Dim MediaCelleP(QtMaxStor) As Double 'Patch
        Dim MediaCelleSing(QtMaxStor) As Double  'CicloMedio Velocità per Media Singola
        Dim MediaCelleP_Media(QtMaxStor) As Double 'CicloMedio Velocità per Media Singola

        NumCol = DBattl(NSot, NBattl, 2)
        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 36 : Correz = Int(DBattl(NSot, NBattl, 7) / 2)
            End Select
            IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 8)
        Else
            Select Case NInd
                Case 36 : Correz = Int(DBattl(NSot, NBattl, 3) / 2)
            End Select
            IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 8)
        End If

        Meta = Int(Correz / 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        ' The last Meta + 1 positions repeat the newest value; the loop below fills the rest with
        ' Stor(I + Meta), leaving index 0 at 0.
        For I = CoordFin To CoordIni Step -1
            MediaCelleP_Media(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = 1

        For I = CoordFin To CoordIni Step -1
            MediaCelleP_Media(I) = Stor(NSot, NumCol, I + Meta, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz
        ' Runs to CoordIni - 1 so the difference at CoordIni has both averages.
        For I = CoordFin To CoordIni - 1 Step -1
            MediaCelleP(I) = MediaCelleP_Media.Skip(I - Correz + 1).Take(Correz).Average
            Application.DoEvents()
        Next

        For I = CoordFin To CoordIni Step -1
            Indicatore(NInd, NForm, 3, I) = (MediaCelleP(I) - MediaCelleP(I - 1))
            Application.DoEvents()
        Next

        ' Snapshot of slot 3 for the Skip/Take smoothing below.
        For I = 0 To QtMaxStor
            MediaCelleSing(I) = Indicatore(NInd, NForm, 3, I)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz
        For I = CoordFin To CoordIni Step -1
            Indicatore(NInd, NForm, 5, I) = MediaCelleSing.Skip(I - IndAllineaz + 1).Take(IndAllineaz).Average
            Application.DoEvents()
        Next
        Indicatore(NInd, NForm, 0, 1) = True
    End Sub

    ''' <summary>
    ''' For indicators 40 to 42, slot 3 holds a centred average of field 3 over the shorter window
    ''' LongMedVel minus one over the longer window LongVel. The window pairs are base/4 with
    ''' base/2, base/8 with base/4, and base/16 with base/8. Each average uses its own padded copy
    ''' of field 3, moved by half its own window, so both are centred on the same position. When the
    ''' flag is set, only the newest value is recomputed after a one-position shift.
    ''' </summary>
    Sub NEW_Oscillatore_Centrato(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, CoordFin, CoordIni, NumCol As Integer
        Dim LongVel, LongMedVel As Integer
        Dim MediaCelle(QtMaxStor) As Double     'CicloMedio Velocità
        Dim MediaVel(QtMaxStor) As Double ''Media Velocità Singola
        Dim MediaCelleWhile(QtMaxStor) As Double
        Dim MediaVelWhile(QtMaxStor) As Double
        Dim J As Integer

        NumCol = DBattl(NSot, NBattl, 2)
        ' Example: base 40 with indicator 40 gives LongVel 20 and LongMedVel 10, so the two copies
        ' are moved 10 and 5 positions.
        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 40 : LongVel = Int(DBattl(NSot, NBattl, 7) / 2) : LongMedVel = Int(DBattl(NSot, NBattl, 7) / 4)
                Case 41 : LongVel = Int(DBattl(NSot, NBattl, 7) / 4) : LongMedVel = Int(DBattl(NSot, NBattl, 7) / 8)
                Case 42 : LongVel = Int(DBattl(NSot, NBattl, 7) / 8) : LongMedVel = Int(DBattl(NSot, NBattl, 7) / 16)
            End Select
        Else
            Select Case NInd
                Case 40 : LongVel = Int(DBattl(NSot, NBattl, 3) / 2) : LongMedVel = Int(DBattl(NSot, NBattl, 3) / 4)
                Case 41 : LongVel = Int(DBattl(NSot, NBattl, 3) / 4) : LongMedVel = Int(DBattl(NSot, NBattl, 3) / 8)
                Case 42 : LongVel = Int(DBattl(NSot, NBattl, 3) / 8) : LongMedVel = Int(DBattl(NSot, NBattl, 3) / 16)
            End Select
        End If

        Dim Meta As Integer = Int(LongVel / 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        ' First copy, moved LongVel/2: the last Meta + 1 positions repeat the newest value, and
        ' the others take Stor(I + Meta).
        For I = CoordFin To CoordIni Step -1
            MediaCelleWhile(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = 1

        For I = CoordFin To CoordIni Step -1
            MediaCelleWhile(I) = Stor(NSot, NumCol, I + Meta, 3)
            Application.DoEvents()
        Next

        ' Meta is reused for the second copy, moved by half the shorter window.
        Meta = Int(LongMedVel / 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        For I = CoordFin To CoordIni Step -1
            MediaVelWhile(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = 1

        For I = CoordFin To CoordIni Step -1
            MediaVelWhile(I) = Stor(NSot, NumCol, I + Meta, 3)
            Application.DoEvents()
        Next


        If Indicatore(NInd, NForm, 0, 1) = False Then
            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + LongVel

            ' Long average over the first copy, window LongVel ending at each position.
            For I = CoordFin To CoordIni Step -1
                MediaCelle(I) = MediaCelleWhile.Skip(I - LongVel + 1).Take(LongVel).Average
                Application.DoEvents()
            Next

            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + LongMedVel

            ' Short average over the second copy. Its range reaches further back than the long
            ' one's when LongMedVel is smaller.
            For I = CoordFin To CoordIni Step -1
                MediaVel(I) = MediaVelWhile.Skip(I - LongMedVel + 1).Take(LongMedVel).Average
                Application.DoEvents()
            Next

            ' The difference is written only where the long average exists. CoordFin still holds
            ' QtMaxStor from the loop above.
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + LongVel
            For I = CoordFin To CoordIni Step -1
                Indicatore(NInd, NForm, 3, I) = (MediaVel(I) - MediaCelle(I))
                Application.DoEvents()
            Next
        Else
            ' Incremental path: shift slot 3 down one position, then compute only the newest value
            ' by summing each padded copy directly over its window ending at QtMaxStor.
            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + LongVel
            For I = CoordIni To CoordFin - 1
                Indicatore(NInd, NForm, 3, I) = Indicatore(NInd, NForm, 3, I + 1)
                Application.DoEvents()
            Next

            I = CoordFin

            MediaCelle(I) = 0
            For J = 0 To LongVel - 1
                MediaCelle(I) = MediaCelle(I) + MediaCelleWhile(I - J)
                Application.DoEvents()
            Next
            ' A window of 0 divides 0 by 0 here and gives NaN.
            MediaCelle(I) = MediaCelle(I) / LongVel

            MediaVel(I) = 0
            For J = 0 To LongMedVel - 1
                MediaVel(I) = MediaVel(I) + MediaVelWhile(I - J)
                Application.DoEvents()
            Next
            MediaVel(I) = MediaVel(I) / LongMedVel

            Indicatore(NInd, NForm, 3, I) = (MediaVel(I) - MediaCelle(I))
        End If
    End Sub

    ''' <summary>
    ''' For indicator 46, slot 3 holds twice a centred average of field 3 over LongMedVel = base/8,
    ''' minus a centred average over LongVel = base/2. Each average is built from its own padded
    ''' copy, moved by half its own window, as in NEW_Oscillatore_Centrato. When the flag is set,
    ''' only the newest value is recomputed after a one-position shift.
    ''' </summary>
    Sub NEW_Indicatore_Centrato(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, CoordFin, CoordIni, NumCol As Integer
        Dim LongVel, LongMedVel As Integer
        Dim MediaCelle(QtMaxStor) As Double     'CicloMedio Velocità
        Dim MediaVel(QtMaxStor) As Double ''Media Velocità Singola
        Dim MediaCelleWhile(QtMaxStor) As Double
        Dim MediaVelWhile(QtMaxStor) As Double
        Dim J As Integer

        NumCol = DBattl(NSot, NBattl, 2)
        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 46 : LongVel = Int(DBattl(NSot, NBattl, 7) / 2) : LongMedVel = Int(DBattl(NSot, NBattl, 7) / 8)
            End Select
        Else
            Select Case NInd
                Case 46 : LongVel = Int(DBattl(NSot, NBattl, 3) / 2) : LongMedVel = Int(DBattl(NSot, NBattl, 3) / 8)
            End Select
        End If

        ' Example: base 40 gives LongVel 20 and Meta 10; the second copy below uses LongMedVel 5
        ' and Meta 2.
        Dim Meta As Integer = Int(LongVel / 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        For I = CoordFin To CoordIni Step -1
            MediaCelleWhile(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = 1

        For I = CoordFin To CoordIni Step -1
            MediaCelleWhile(I) = Stor(NSot, NumCol, I + Meta, 3)
            Application.DoEvents()
        Next

        Meta = Int(LongMedVel / 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        For I = CoordFin To CoordIni Step -1
            MediaVelWhile(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = 1

        For I = CoordFin To CoordIni Step -1
            MediaVelWhile(I) = Stor(NSot, NumCol, I + Meta, 3)
            Application.DoEvents()
        Next


        If Indicatore(NInd, NForm, 0, 1) = False Then
            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + LongVel

            For I = CoordFin To CoordIni Step -1
                MediaCelle(I) = MediaCelleWhile.Skip(I - LongVel + 1).Take(LongVel).Average
                Application.DoEvents()
            Next

            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + LongMedVel

            For I = CoordFin To CoordIni Step -1
                MediaVel(I) = MediaVelWhile.Skip(I - LongMedVel + 1).Take(LongMedVel).Average
                Application.DoEvents()
            Next

            ' The result starts at the long window's first position. CoordFin still holds
            ' QtMaxStor from the loop above.
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + LongVel
            For I = CoordFin To CoordIni Step -1
                ' Example: short average 12 and long average 10 give 2 × 12 − 10 = 14.
                Indicatore(NInd, NForm, 3, I) = (2 * MediaVel(I) - MediaCelle(I))
                Application.DoEvents()
            Next
        Else
            ' Incremental path, as in NEW_Oscillatore_Centrato but with the 2 × short − long
            ' combination.
            CoordFin = QtMaxStor
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + LongVel
            For I = CoordIni To CoordFin - 1
                Indicatore(NInd, NForm, 3, I) = Indicatore(NInd, NForm, 3, I + 1)
                Application.DoEvents()
            Next

            I = CoordFin

            MediaCelle(I) = 0
            For J = 0 To LongVel - 1
                MediaCelle(I) = MediaCelle(I) + MediaCelleWhile(I - J)
                Application.DoEvents()
            Next
            MediaCelle(I) = MediaCelle(I) / LongVel

            MediaVel(I) = 0
            For J = 0 To LongMedVel - 1
                MediaVel(I) = MediaVel(I) + MediaVelWhile(I - J)
                Application.DoEvents()
            Next
            MediaVel(I) = MediaVel(I) / LongMedVel

            Indicatore(NInd, NForm, 3, I) = (2 * MediaVel(I) - MediaCelle(I))
        End If
    End Sub

    ''' <summary>
    ''' Trailing average of field 3 for indicators 10 to 13, written to slot 3. It is computed with
    ''' nested loops straight from Stor over the whole stored range on every call, with windows as
    ''' in New_Media_Standard. A window of 0 stores NaN (0 / 0).
    ''' </summary>
    Private Sub Media_Standard(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, J, CoordFin, CoordIni, NumCol, IndAllineaz As Integer
        Dim SommaCelle As Double
        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 10 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 2)
                Case 11 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 4)
                Case 12 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 8)
                Case 13 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 16)
            End Select
        Else
            Select Case NInd
                Case 10 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 2)
                Case 11 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 4)
                Case 12 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 8)
                Case 13 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 16)
            End Select
        End If
        NumCol = DBattl(NSot, NBattl, 2)
        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz
        ' Each position sums the IndAllineaz values ending at it. Example: window 3 at position
        ' 100 sums Stor 98, 99 and 100.
        For I = CoordFin To CoordIni Step -1
            SommaCelle = 0
            For J = 0 To IndAllineaz - 1
                SommaCelle = SommaCelle + Stor(NSot, NumCol, I - J, 3)
                Application.DoEvents()
            Next
            Indicatore(NInd, NForm, 3, I) = SommaCelle / IndAllineaz
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Centred average of field 3 for indicators 30 to 33, written to slot 3 with nested loops on
    ''' every call. The padded copy holds the newest value in its last Meta + 1 positions and Stor(I
    ''' + Meta) below them, filled only down to the oldest stored position.
    ''' </summary>
    Private Sub Media_Centrata(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, J, CoordIni, CoordFin, Meta, NumCol, IndAllineaz As Integer
        Dim SommaCelle As Double
        Dim MediaCelle() As Double
        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 30 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 2)
                Case 31 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 4)
                Case 32 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 8)
                Case 33 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 16)
            End Select
        Else
            Select Case NInd
                Case 30 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 2)
                Case 31 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 4)
                Case 32 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 8)
                Case 33 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 16)
            End Select
        End If
        NumCol = DBattl(NSot, NBattl, 2)
        Meta = Int(IndAllineaz / 2)
        ReDim MediaCelle(QtMaxStor)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        For I = CoordFin To CoordIni Step -1
            MediaCelle(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1)

        ' J walks down from QtMaxStor - 1 in step with I, so MediaCelle(I) = Stor(I + Meta). At
        ' the first step, I = QtMaxStor - Meta - 1 and J = QtMaxStor - 1.
        J = QtMaxStor

        For I = CoordFin To CoordIni Step -1
            J = J - 1
            MediaCelle(I) = Stor(NSot, NumCol, J, 3)
            Application.DoEvents()
        Next


        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz
        For I = CoordFin To CoordIni Step -1
            SommaCelle = 0
            J = I

            For K = QtMaxStor To QtMaxStor - (IndAllineaz - 1) Step -1
                SommaCelle = SommaCelle + MediaCelle(J)
                J = J - 1
                Application.DoEvents()
            Next
            Indicatore(NInd, NForm, 3, I) = SommaCelle / IndAllineaz
            Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Computes, with nested loops on every call, two rows for indicators 20 to 22. Slot 3 is the
    ''' change per position of a trailing average of field 3, over a window of base/2, /4 or /8.
    ''' Slot 5 averages slot 3 over Numperc = base/8 positions.
    ''' </summary>
    Private Sub Velocità_Ciclica(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, J, CoordIni, CoordFin, NumCol, Numperc, IndAllineaz As Integer
        Dim MedVelCell(0) As Double
        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 20 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 2)
                Case 21 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 4)
                Case 22 : IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 8)
            End Select
        Else
            Select Case NInd
                Case 20 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 2)
                Case 21 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 4)
                Case 22 : IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 8)
            End Select
        End If

        NumCol = DBattl(NSot, NBattl, 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz

        ReDim MedVelCell(QtMaxStor)
        ' Runs to CoordIni - 1 so the difference at CoordIni has its predecessor.
        For I = CoordFin To CoordIni - 1 Step -1
            MedVelCell(I) = 0

            For J = 0 To IndAllineaz - 1
                MedVelCell(I) = MedVelCell(I) + Stor(NSot, NumCol, I - J, 3)
                Application.DoEvents()
            Next
            MedVelCell(I) = MedVelCell(I) / IndAllineaz 'Media della mia velocita per cella
            Application.DoEvents()
        Next

        For I = CoordFin To CoordIni Step -1
            Indicatore(NInd, NForm, 3, I) = (MedVelCell(I) - MedVelCell(I - 1))   'Differenza delle mie velocita medie
            Application.DoEvents()
        Next

        If Indicatore(1, NForm, 0, 0) = True Then
            Numperc = Int(DBattl(NSot, NBattl, 7) / 8)
        Else
            Numperc = Int(DBattl(NSot, NBattl, 3) / 8)
        End If

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Numperc

        ' Slot 5 is summed in place: cleared, accumulated from slot 3, then divided. Each position
        ' must start from 0, or the previous call's value would be added again.
        For I = CoordFin To CoordIni Step -1
            Indicatore(NInd, NForm, 5, I) = 0

            For J = 0 To Numperc - 1
                Indicatore(NInd, NForm, 5, I) = Indicatore(NInd, NForm, 5, I) + Indicatore(NInd, NForm, 3, I - J)
                Application.DoEvents()
            Next

            Indicatore(NInd, NForm, 5, I) = Indicatore(NInd, NForm, 5, I) / Numperc 'Patch alternativa sul Num di Celle
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' For indicator 26, computes with nested loops on every call. Row NInd's slot 3 is the value
    ''' minus the lowest of the Correz = base/2 values ending at it; row NInd + 1's is the value
    ''' minus the highest. Slot 5 of both rows averages slot 3 over base/8 positions.
    ''' </summary>
    Public Sub IperC_IperV_Standard(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, J, CoordIni, CoordFin, NumCol, Correz, IndAllineaz As Integer
        Dim Min, Max As Double

        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 26 : Correz = Int(DBattl(NSot, NBattl, 7) / 2)
            End Select
        Else
            Select Case NInd
                Case 26 : Correz = Int(DBattl(NSot, NBattl, 3) / 2)
            End Select
        End If
        NumCol = DBattl(NSot, NBattl, 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz
        For I = CoordFin To CoordIni Step -1
            Indicatore(NInd, NForm, 3, I) = 0
            Indicatore(NInd + 1, NForm, 3, I) = 0
            ' Min and Max start from the current value, which is also the loop's J = 0 entry, so
            ' they need no sentinel.
            Min = Stor(NSot, NumCol, I, 3)
            Max = Stor(NSot, NumCol, I, 3)
            For J = 0 To Correz - 1
                If Min > Stor(NSot, NumCol, I - J, 3) Then Min = Stor(NSot, NumCol, I - J, 3)
                If Max < Stor(NSot, NumCol, I - J, 3) Then Max = Stor(NSot, NumCol, I - J, 3)
                Application.DoEvents()
            Next
            Indicatore(NInd, NForm, 3, I) = Stor(NSot, NumCol, I, 3) - Min
            Indicatore(NInd + 1, NForm, 3, I) = Stor(NSot, NumCol, I, 3) - Max
            Application.DoEvents()
        Next

        If Indicatore(1, NForm, 0, 0) = True Then
            IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 8)
        Else
            IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 8)
        End If
        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz
        ' Slot 5 of both rows is cleared, summed from slot 3 and divided, the same in-place order
        ' as in Velocità_Ciclica.
        For I = CoordFin To CoordIni Step -1
            Indicatore(NInd, NForm, 5, I) = 0
            Indicatore(NInd + 1, NForm, 5, I) = 0
            For J = 0 To IndAllineaz - 1
                Indicatore(NInd, NForm, 5, I) = Indicatore(NInd, NForm, 5, I) + Indicatore(NInd, NForm, 3, I - J)
                Indicatore(NInd + 1, NForm, 5, I) = Indicatore(NInd + 1, NForm, 5, I) + Indicatore(NInd + 1, NForm, 3, I - J)
                Application.DoEvents()
            Next
            Indicatore(NInd, NForm, 5, I) = Indicatore(NInd, NForm, 5, I) / IndAllineaz
            Indicatore(NInd + 1, NForm, 5, I) = Indicatore(NInd + 1, NForm, 5, I) / IndAllineaz
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Trailing average of indicator 20's slot 3, written to this indicator's slot 3 over Corr =
    ''' Int(base/2) × 4 positions; base 20 and base 21 both give 40. It does nothing unless
    ''' indicator 20 is enabled for the form. It reads whatever indicator 20's slot 3 holds at that
    ''' moment, so indicator 20 must already be computed.
    ''' </summary>
    Public Sub Bande_Oscillatori(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, J, CoordIni, CoordFin, NumCol, Corr, NInd_Oscill As Integer

        NInd_Oscill = 20 'Fisso Indicatore Oscillatore

        If Indicatore(NInd_Oscill, NForm, 0, 0) = True Then
            NumCol = DBattl(NSot, NBattl, 2)
            If Indicatore(1, NForm, 0, 0) = True Then
                Corr = Int(DBattl(NSot, NBattl, 7) / 2) * 4
            Else
                Corr = Int(DBattl(NSot, NBattl, 3) / 2) * 4
            End If
            CoordFin = QtMaxStor
            ' Starts Corr positions after the oldest, so the first window reaches down to the
            ' position just after the oldest stored one.
            CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Corr
            For I = CoordFin To CoordIni Step -1
                Indicatore(NInd, NForm, 3, I) = 0
                For J = 0 To Corr - 1
                    Indicatore(NInd, NForm, 3, I) = Indicatore(NInd, NForm, 3, I) + Indicatore(NInd_Oscill, NForm, 3, I - J)
                    Application.DoEvents()
                Next
                Indicatore(NInd, NForm, 3, I) = Indicatore(NInd, NForm, 3, I) / Corr
                Application.DoEvents()
            Next
        End If
    End Sub

    '******************************************************************************************************************************************
    Sub Velocità_Centrata(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        ' For indicator 36, computes with nested loops on every call. Slot 3 is the change per
        ' position of a centred average of field 3: the window is Correz = base/2, over a copy
        ' moved Correz/2 earlier and padded with the newest value. Slot 5 averages slot 3 over
        ' base/8 positions.
        Dim I, J, CoordFin, CoordIni, Correz, Meta, NumCol, IndAllineaz As Integer
        Dim MedVelCell(0) As Double
        Dim VelCellIniz() As Double

        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 36 : Correz = Int(DBattl(NSot, NBattl, 7) / 2)
            End Select
        Else
            Select Case NInd
                Case 36 : Correz = Int(DBattl(NSot, NBattl, 3) / 2)
            End Select
        End If

        NumCol = DBattl(NSot, NBattl, 2)
        Meta = Int(Correz / 2)

        ReDim VelCellIniz(QtMaxStor)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        ' Padding: the last Meta + 1 positions take the newest value.
        For I = CoordFin To CoordIni Step -1
            VelCellIniz(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1)

        ' J tracks I + Meta as in Media_Centrata, starting one below QtMaxStor.
        J = QtMaxStor

        For I = CoordFin To CoordIni Step -1
            J = J - 1
            VelCellIniz(I) = Stor(NSot, NumCol, J, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz

        ReDim MedVelCell(QtMaxStor)

        ' Runs to CoordIni - 1 so the difference at CoordIni has both averages. K only counts
        ' Correz steps while J does the indexing.
        For I = CoordFin To CoordIni - 1 Step -1
            MedVelCell(I) = 0
            J = I
            For K = QtMaxStor To QtMaxStor - (Correz - 1) Step -1
                MedVelCell(I) = MedVelCell(I) + VelCellIniz(J)
                J = J - 1
                Application.DoEvents()
            Next
            MedVelCell(I) = MedVelCell(I) / Correz
            Application.DoEvents()
        Next

        For I = CoordFin To CoordIni Step -1
            Indicatore(NInd, NForm, 3, I) = (MedVelCell(I) - MedVelCell(I - 1))
            Application.DoEvents()
        Next

        If Indicatore(1, NForm, 0, 0) = True Then
            IndAllineaz = Int(DBattl(NSot, NBattl, 7) / 8)
        Else
            IndAllineaz = Int(DBattl(NSot, NBattl, 3) / 8)
        End If

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + IndAllineaz

        For I = CoordFin To CoordIni Step -1
            Indicatore(NInd, NForm, 5, I) = 0

            For J = 0 To IndAllineaz - 1
                Indicatore(NInd, NForm, 5, I) = Indicatore(NInd, NForm, 5, I) + Indicatore(NInd, NForm, 3, I - J)
                Application.DoEvents()
            Next

            Indicatore(NInd, NForm, 5, I) = Indicatore(NInd, NForm, 5, I) / IndAllineaz 'Patch alternativa sul Num di Celle
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' For indicators 40 to 42, computes with nested loops on every call. Slot 3 is a centred
    ''' average of field 3 over Correz2 minus one over Correz1, where Correz2 is half of Correz1:
    ''' base/4 with base/2, base/8 with base/4, or base/16 with base/8.
    ''' </summary>
    Public Sub Oscillatore_Centrato(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, J, CoordIni, CoordFin, Correz1, Correz2, NumCol As Integer
        Dim MedVelCell_New1(0), MedVelCell_New2(0) As Double
        Dim VelCellIniz() As Double

        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 40 : Correz1 = Int(DBattl(NSot, NBattl, 7) / 2) : Correz2 = Int(DBattl(NSot, NBattl, 7) / 4)
                Case 41 : Correz1 = Int(DBattl(NSot, NBattl, 7) / 4) : Correz2 = Int(DBattl(NSot, NBattl, 7) / 8)
                Case 42 : Correz1 = Int(DBattl(NSot, NBattl, 7) / 8) : Correz2 = Int(DBattl(NSot, NBattl, 7) / 16)
            End Select
        Else
            Select Case NInd
                Case 40 : Correz1 = Int(DBattl(NSot, NBattl, 3) / 2) : Correz2 = Int(DBattl(NSot, NBattl, 3) / 4)
                Case 41 : Correz1 = Int(DBattl(NSot, NBattl, 3) / 4) : Correz2 = Int(DBattl(NSot, NBattl, 3) / 8)
                Case 42 : Correz1 = Int(DBattl(NSot, NBattl, 3) / 8) : Correz2 = Int(DBattl(NSot, NBattl, 3) / 16)
            End Select
        End If

        NumCol = DBattl(NSot, NBattl, 2)

        ' One padded buffer serves both windows. It is built for Correz1, averaged, then rebuilt
        ' for Correz2, so the order of the steps below matters.
        ReDim VelCellIniz(QtMaxStor)
        Dim Meta As Integer = Int(Correz1 / 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        For I = CoordFin To CoordIni Step -1
            VelCellIniz(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1)

        J = QtMaxStor

        For I = CoordFin To CoordIni Step -1
            J = J - 1
            VelCellIniz(I) = Stor(NSot, NumCol, J, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz1

        ReDim MedVelCell_New1(QtMaxStor)

        ' Long average, window Correz1, over the copy moved Correz1/2.
        For I = CoordFin To CoordIni Step -1
            MedVelCell_New1(I) = 0
            J = I
            For K = QtMaxStor To QtMaxStor - (Correz1 - 1) Step -1
                MedVelCell_New1(I) = MedVelCell_New1(I) + VelCellIniz(J)
                J = J - 1
                Application.DoEvents()
            Next
            MedVelCell_New1(I) = MedVelCell_New1(I) / Correz1
            Application.DoEvents()
        Next

        ' VelCellIniz is rebuilt for the short window from here on, overwriting the first copy.
        ' MedVelCell_New1 must be complete before this point.
        Meta = Int(Correz2 / 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        For I = CoordFin To CoordIni Step -1
            VelCellIniz(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1)

        J = QtMaxStor

        For I = CoordFin To CoordIni Step -1
            J = J - 1
            VelCellIniz(I) = Stor(NSot, NumCol, J, 3)
            Application.DoEvents()
        Next

        'Trasformo la velocita cella per cella media
        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz2

        ReDim MedVelCell_New2(QtMaxStor)

        ' Short average, window Correz2, over the copy moved Correz2/2.
        For I = CoordFin To CoordIni Step -1
            MedVelCell_New2(I) = 0
            J = I
            For K = QtMaxStor To QtMaxStor - (Correz2 - 1) Step -1
                MedVelCell_New2(I) = MedVelCell_New2(I) + VelCellIniz(J)
                J = J - 1
                Application.DoEvents()
            Next
            MedVelCell_New2(I) = MedVelCell_New2(I) / Correz2
            Application.DoEvents()
        Next

        'E qui infine il mio Indicatore
        ' Only over the range of the longer window, where both averages exist.
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz1
        For I = CoordFin To CoordIni Step -1
            ' Example: short average 11 and long average 10 give 1; the sign shows which average
            ' is higher.
            Indicatore(NInd, NForm, 3, I) = (MedVelCell_New2(I) - MedVelCell_New1(I))
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' For indicator 46, computes with nested loops on every call. Slot 3 is twice a centred
    ''' average of field 3 over Correz2 = base/8, minus one over Correz = base/2. The shared
    ''' VelCellIniz buffer is built for the long window, averaged, then rebuilt for the short
    ''' window.
    ''' </summary>
    Public Sub Indicatore_Centrato(ByVal NInd As Integer, ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer)
        Dim I, J, CoordIni, NumCol, CoordFin, Correz, Correz2 As Integer
        Dim MedVelCell(0), M_MedVelCell(0) As Double
        Dim VelCellIniz() As Double

        If Indicatore(1, NForm, 0, 0) = True Then
            Select Case NInd
                Case 46 : Correz = Int(DBattl(NSot, NBattl, 7) / 2) : Correz2 = Int(DBattl(NSot, NBattl, 7) / 8)
            End Select
        Else
            Select Case NInd
                Case 46 : Correz = Int(DBattl(NSot, NBattl, 3) / 2) : Correz2 = Int(DBattl(NSot, NBattl, 3) / 8)
            End Select
        End If

        NumCol = DBattl(NSot, NBattl, 2)

        ReDim VelCellIniz(QtMaxStor)

        ' Example: base 40 gives Correz 20 and Meta 10; Correz2 is 5, and its Meta below is 2.
        Dim Meta As Integer = Int(Correz / 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        For I = CoordFin To CoordIni Step -1
            VelCellIniz(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1)

        J = QtMaxStor

        For I = CoordFin To CoordIni Step -1
            J = J - 1
            VelCellIniz(I) = Stor(NSot, NumCol, J, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz

        ReDim MedVelCell(QtMaxStor)

        ' Long average over the copy moved Correz/2, complete before the buffer is rebuilt.
        For I = CoordFin To CoordIni Step -1
            MedVelCell(I) = 0
            J = I
            For K = QtMaxStor To QtMaxStor - (Correz - 1) Step -1
                MedVelCell(I) = MedVelCell(I) + VelCellIniz(J)
                J = J - 1
                Application.DoEvents()
            Next
            MedVelCell(I) = MedVelCell(I) / Correz
            Application.DoEvents()
        Next

        ' The buffer is rebuilt for the short window only after MedVelCell is finished, because
        ' the rebuild overwrites it.
        Meta = Int(Correz2 / 2)

        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - Meta

        For I = CoordFin To CoordIni Step -1
            VelCellIniz(I) = Stor(NSot, NumCol, QtMaxStor, 3)
            Application.DoEvents()
        Next

        CoordFin = QtMaxStor - Meta - 1
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1)

        J = QtMaxStor

        For I = CoordFin To CoordIni Step -1
            J = J - 1
            VelCellIniz(I) = Stor(NSot, NumCol, J, 3)
            Application.DoEvents()
        Next

        'Trasformo la velocita cella per cella media
        CoordFin = QtMaxStor
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz2

        ReDim M_MedVelCell(QtMaxStor)

        For I = CoordFin To CoordIni Step -1
            M_MedVelCell(I) = 0
            J = I
            For K = QtMaxStor To QtMaxStor - (Correz2 - 1) Step -1
                M_MedVelCell(I) = M_MedVelCell(I) + VelCellIniz(J)
                J = J - 1
                Application.DoEvents()
            Next
            M_MedVelCell(I) = M_MedVelCell(I) / Correz2
            Application.DoEvents()
        Next

        'E qui infine il mio Indicatore da tracciare con i suoi due opposti
        CoordIni = QtMaxStor - (QtaDatiStor(NumCol) - 1) + Correz
        For I = CoordFin To CoordIni Step -1
            ' Example: short average 12 and long average 10 give 2 × 12 − 10 = 14. The values run
            ' from the long window's first position, where both averages exist.
            Indicatore(NInd, NForm, 3, I) = (2 * M_MedVelCell(I) - MedVelCell(I))
            Application.DoEvents()
        Next
    End Sub

End Module
