Module MArchivi
    '---------------------------------
    '        DATI DEI BATTLEPLAN
    '---------------------------------
    'DATI COORDINATE FORM BATTLEPLAN : si utilizzano 6 kolonne moltiplicato per il Càmpo FForm
    ' 1  Linea Form visibile l=0; 2  Linea Form.Top; 3 Linea Form.Left; 4 Linea Form.Height; 5 Linea Form.Width; 6 Linea Form.Clientheight
    Public Sub Carica_Dati_Coord_Form_Dei_Battleplan()
        ' Loads the window state of each chart from columns C1 to C5 of Tab1 in C3System1.mdb. Row
        ' ID N goes to CoordFormBattl(N, 1) through (N, 5). Column 0 and row 0 keep their defaults
        ' from the ReDim, which also discards earlier values.
        Dim N As Integer

        'REDIM COORDINATE FORM DEI BATTLEPLAN : righe= Qt Form battlepln colonne= 1 visibile. 2 top; 3 left; 4 height; 5 width; 6 clientheight
        ReDim Cycles_Navigator.CoordFormBattl(Cycles_Navigator.QtFormBattl, 5)

        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand
        Dim drSIS As OleDb.OleDbDataReader


        Try
            '-----------------------------------------------------------------------------------------
            '                               CONNESSIONI
            '-----------------------------------------------------------------------------------------
            '      CONNESSIONE TAB1 DI SYSTEM

            Dim tabellaSIS As String

            '      CREO LA CONNESSIONE C3SYSTEM1

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System1.mdb"
            cnSIS.Open()
            '      imposto la selezione
            tabellaSIS = "Tab1"

            Dim comandoSIS As String
            For N = 1 To Cycles_Navigator.QtFormBattl

                '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////
                comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & N

                '      creo il data adapter  e il datareader SIS
                cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                ' A missing row makes Read return False, and the next field access throws. The
                ' Catch shows a message, and every row after it keeps the value cleared by the
                ' ReDim. The other loaders in this module behave the same way.
                drSIS = cmdSIS.ExecuteReader

                '      leggo il primo record TAB1
                drSIS.Read()


                '
                CoordFormBattl(N, 1) = drSIS("C1")
                CoordFormBattl(N, 2) = drSIS("C2")
                CoordFormBattl(N, 3) = drSIS("C3")
                CoordFormBattl(N, 4) = drSIS("C4")
                CoordFormBattl(N, 5) = drSIS("C5")
                drSIS.Close()


            Next N

            ' Chiudo la connessione
            cnSIS.Close()


        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Caricamento dei Dati dei Battleplan")
        End Try

    End Sub
    Public Sub Salva_Dati_Coord_Form_Dei_Battleplan(ByVal NForm As Integer, ByVal FVis As Integer, ByVal FTop As Double, ByVal FLeft As Double, ByVal FHeight As Double, ByVal FWidth As Double)
        ' Writes one chart's window state back to the row with ID = NForm, using the numbers
        ' inline in the statement. If no row has that ID, the UPDATE matches nothing and returns
        ' without an error.
        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand

        Try
            '  Creo la connessione 

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System1.mdb"
            cnSIS.Open()

            '      imposto il comando
            cmdSIS = New OleDb.OleDbCommand
            cmdSIS.CommandType = Data.CommandType.Text

            Dim TabellaSIS As String
            Dim Comando As String

            TabellaSIS = "Tab1"

            Comando = "UPDATE " & TabellaSIS & " SET C1 = " & FVis & ", C2 = " & FTop & ", C3 = " & FLeft & ", C4 = " & FHeight & ", C5 = " & FWidth & " WHERE ID = " & NForm

            '      eseguo il comando 
            cmdSIS.CommandText = Comando
            cmdSIS.Connection = cnSIS

            cmdSIS.ExecuteNonQuery()

            '      chiudo la connessione
            cnSIS.Close()


        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Salvataggio delle Coordinate Form del Battleplan")
        End Try
    End Sub
    'DATI BATTLEPLAN DEI FORM
    Public Sub Carica_Dati_Battleplan_dei_Form()
        ' Loads the cycle parameters of each chart from Tab1 of C3System1.mdb, one row per chart
        ' with ID 1 to QtFormBattl, into DatiBattlForm. The same rows hold the window coordinates
        ' in C1 to C5, read by Carica_Dati_Coord_Form_Dei_Battleplan.
        Dim N As Integer


        ' ReDim without Preserve clears the whole array. Any column not assigned below stays at
        ' its empty default, and row 0 is never filled because the loop starts at 1.
        ReDim Cycles_Navigator.DatiBattlForm(Cycles_Navigator.QtFormBattl, Cycles_Navigator.QtaDatiBattlForm)

        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand
        Dim drSIS As OleDb.OleDbDataReader


        Try
            '-----------------------------------------------------------------------------------------
            '                               CONNESSIONI
            '-----------------------------------------------------------------------------------------
            '      CONNESSIONE TAB1 DI SYSTEM

            Dim tabellaSIS As String

            '      CREO LA CONNESSIONE C3SYSTEM1

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System1.mdb"
            cnSIS.Open()
            '      imposto la selezione
            tabellaSIS = "Tab1"

            Dim comandoSIS As String
            For N = 1 To Cycles_Navigator.QtFormBattl

                '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////

                comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & N

                '      creo il data adapter  e il datareader SIS
                cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                drSIS = cmdSIS.ExecuteReader

                '      leggo il primo record TAB1
                drSIS.Read()

                '      Carico le variabili
                '      DatiBattlForm(N,1)= NSot
                '      DatiBattlForm(N,2)= NBattl
                '      DatiBattlForm(N,3)= Tempi
                '      DatiBattlForm(N,4)= Sottociclo
                '      DatiBattlForm(N,5)= Tendenza
                '      DatiBattlForm(N,6)= Durata
                '      DatiBattlForm(N,7)= Proporzione
                '      DatiBattlForm(N,8)= ColorBattl
                '      DatiBattlForm(N,9)= PosSotHMin
                '      DatiBattlForm(N,10)= PosSotH
                '      DatiBattlForm(N,11)= PosSotHMax
                '      DatiBattlForm(N,12)= ExtraDurataMin
                '      DatiBattlForm(N,13)= ExtraDurata
                '      DatiBattlForm(N,14)= ExtraDurataMax
                '      DatiBattlForm(N,15)= CompSotMin
                '      DatiBattlForm(N,16)= CompSot
                '      DatiBattlForm(N,17)= CompSotMax
                '      DatiBattlForm(N,18)= PosSotVMin
                '      DatiBattlForm(N,19)= PosSotV
                '      DatiBattlForm(N,20)= PosSotVMax
                '      DatiBattlForm(N,21)= DataOraUltimoDato
                'COL 0 : NOME DEL SOTTOCICLO
                If Not IsDBNull(drSIS("C11")) Then
                    DatiBattlForm(N, 1) = drSIS("C11")
                    ' Column 0 holds the name from NomeSot for the stored code. When C11 is null,
                    ' column 0 keeps the empty value left by the ReDim.
                    DatiBattlForm(N, 0) = NomeSot(DatiBattlForm(N, 1))
                Else
                    DatiBattlForm(N, 1) = 0
                End If

                'COL2: N DEL SOTTOCICLO:
                If Not IsDBNull(drSIS("C12")) Then
                    DatiBattlForm(N, 2) = drSIS("C12")
                Else
                    DatiBattlForm(N, 2) = 0
                End If

                'COL3:  NUMERO DI TEMPI
                If Not IsDBNull(drSIS("C13")) Then
                    DatiBattlForm(N, 3) = drSIS("C13")
                Else
                    DatiBattlForm(N, 3) = 0
                End If

                ' COL4: SOTTOCICLO O CICLO
                If Not IsDBNull(drSIS("C14")) Then
                    DatiBattlForm(N, 4) = drSIS("C14")
                Else
                    DatiBattlForm(N, 4) = 0
                End If
                'COL 5 : TENDENZA
                If Not IsDBNull(drSIS("C15")) Then
                    DatiBattlForm(N, 5) = drSIS("C15")
                Else
                    DatiBattlForm(N, 5) = 0
                End If

                'COL 6: DURATA
                If Not IsDBNull(drSIS("C16")) Then
                    DatiBattlForm(N, 6) = drSIS("C16")
                Else
                    DatiBattlForm(N, 6) = 0
                End If

                ' COL7: PROPORZIONE SOTTOCICLO - CICLO
                If Not IsDBNull(drSIS("C17")) Then
                    DatiBattlForm(N, 7) = drSIS("C17")
                Else
                    DatiBattlForm(N, 7) = 0
                End If

                'COL8: COLORE SOTTOCICLO
                If Not IsDBNull(drSIS("C18")) Then
                    DatiBattlForm(N, 8) = drSIS("C18")
                Else
                    DatiBattlForm(N, 8) = 0
                End If
                'COL9: POSIZIONE SOTTOCICLO H MIN
                If Not IsDBNull(drSIS("C19")) Then
                    DatiBattlForm(N, 9) = drSIS("C19")
                Else
                    DatiBattlForm(N, 9) = 0
                End If

                'COL10: POSIZIONE SOTTOCICLO H
                If Not IsDBNull(drSIS("C20")) Then
                    DatiBattlForm(N, 10) = drSIS("C20")
                Else
                    DatiBattlForm(N, 10) = 0
                End If

                'COL11: POSIZIONE SOTTOCICLO H MAX
                If Not IsDBNull(drSIS("C21")) Then
                    DatiBattlForm(N, 11) = drSIS("C21")
                Else
                    DatiBattlForm(N, 11) = 0
                End If
                ' COL12: EXTRA DURATA MIN -->comando soppresso

                ' COL13 EXTRA DURATA 
                If Not IsDBNull(drSIS("C23")) Then
                    DatiBattlForm(N, 13) = drSIS("C23")
                Else
                    DatiBattlForm(N, 13) = 0
                End If
                'COL14 EXTRA DURATA MAX-->comando soppresso

                'COL15: COMPLESSITA' SOTTOCICLO MIN
                If Not IsDBNull(drSIS("C25")) Then
                    ' Columns 15, 17, 18 and 20 are always set to 1, 5, 1 and 20, whether or not
                    ' C25, C27, C28 and C30 hold a value. Those columns are read only for the null
                    ' check.
                    DatiBattlForm(N, 15) = 1
                Else
                    DatiBattlForm(N, 15) = 1
                End If
                'COL16: COMPLESSITA' SOTTOCICLO
                If Not IsDBNull(drSIS("C26")) Then
                    DatiBattlForm(N, 16) = drSIS("C26")
                Else
                    ' A null complexity defaults to 2, and below a null vertical position defaults
                    ' to 6. Both fall inside the fixed ranges 1 to 5 and 1 to 20 set around them.
                    DatiBattlForm(N, 16) = 2
                End If
                'COL17: COMPLESSITA' SOTTOCICLO MAX
                If Not IsDBNull(drSIS("C27")) Then
                    DatiBattlForm(N, 17) = 5
                Else
                    DatiBattlForm(N, 17) = 5
                End If
                'COL18: POSIZIONE SOTTOCICLO V MIN
                If Not IsDBNull(drSIS("C28")) Then
                    DatiBattlForm(N, 18) = 1
                Else
                    DatiBattlForm(N, 18) = 1
                End If
                'COL19: POSIZIONE SOTTOCICLO V
                If Not IsDBNull(drSIS("C29")) Then
                    DatiBattlForm(N, 19) = drSIS("C29")
                Else
                    DatiBattlForm(N, 19) = 6
                End If
                'COL20: POSIZIONE SOTTOCICLO V MAX
                If Not IsDBNull(drSIS("C30")) Then
                    DatiBattlForm(N, 20) = 20
                Else
                    DatiBattlForm(N, 20) = 20
                End If
                'COL21: DATA ORA ULTIMO DATO
                If Not IsDBNull(drSIS("C31")) Then
                    ' A null date becomes an empty string, not a date, so code reading column 21
                    ' has to accept "".
                    DatiBattlForm(N, 21) = drSIS("C31")
                Else
                    DatiBattlForm(N, 21) = ""
                End If
                'DatiBattlForm(N,22)=se 0 puntatore colorato a freccia
                'se 1 puntatore nero a pallino
                If Not IsDBNull(drSIS("C32")) Then
                    ' Any nonzero value becomes 1, so the pointer style is always 0 or 1 after
                    ' loading.
                    If drSIS("C32") = 0 Then
                        DatiBattlForm(N, 22) = 0
                    Else
                        DatiBattlForm(N, 22) = 1
                    End If
                Else
                    DatiBattlForm(N, 22) = 0
                End If
                'DatiBattlForm(N,23)=se 0 doppia linea 1SG, se 1 doppia linea locale
                'se 2 linea unica 2SG
                If Not IsDBNull(drSIS("C33")) Then
                    ' Values outside 0 to 2 fall back to 0, as does null. The save routine writes
                    ' TipoLineaStorGraf unchanged, so this is the only place the range is kept.
                    If drSIS("C33") >= 0 And drSIS("C33") <= 2 Then
                        DatiBattlForm(N, 23) = drSIS("C33")
                    Else
                        DatiBattlForm(N, 23) = 0
                    End If
                Else
                    DatiBattlForm(N, 23) = 0
                End If
                'DatiBattlForm(N,24)= 0 o 1: linee divisorie dei giorni
                If Not IsDBNull(drSIS("C34")) Then
                    ' Only 0 and 1 are kept. Anything else, and null, reads as 0.
                    If drSIS("C34") = 0 Or drSIS("C34") = 1 Then
                        DatiBattlForm(N, 24) = drSIS("C34")
                    Else
                        DatiBattlForm(N, 24) = 0
                    End If
                Else
                    DatiBattlForm(N, 24) = 0
                End If
                'DatiBattlForm(N,25)=se 0 NON visibili btn Comandi di Battlerollo + Progr lingua + Help
                'se 1 visibili btn Comandi di Battlerollo + Progr lingua + Help
                If Not IsDBNull(drSIS("C35")) Then
                    If drSIS("C35") = 0 Then
                        DatiBattlForm(N, 25) = 0
                    Else
                        DatiBattlForm(N, 25) = 1
                    End If
                Else
                    ' Unlike the other switches, a null C35 defaults to 1, so the command buttons
                    ' show when the column has never been written.
                    DatiBattlForm(N, 25) = 1
                End If

                drSIS.Close()
            Next N
            ' Chiudo la connessione
            cnSIS.Close()
        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Caricamento dei Dati dei Battleplan")
        End Try

    End Sub
    ' SALVATAGGIO  DATI BATTLEPLAN DEI FORM  
    Public Sub Salva_Dati_Battleplan_dei_Form(ByVal NForm As Integer, ByVal NSot As Integer, ByVal NBattl As Integer, ByVal Tempi As Integer, ByVal Sottociclo As Integer, ByVal Tendenza As Integer, ByVal Durata As Integer, ByVal Proporzione As Double, ByVal ColorBattl As Integer, ByVal PosSotHMin As Integer, ByVal PosSotH As Integer, ByVal PosSotHMax As Integer, ByVal ExtraDurataMin As Integer, ByVal ExtraDurata As Integer, ByVal ExtraDurataMax As Integer, ByVal CompSotMin As Integer, ByVal CompSot As Integer, ByVal CompsotMax As Integer, ByVal PosSotVMin As Integer, ByVal PosSotV As Integer, ByVal PosSotVMax As Integer, ByVal DataOraUltDato As String, ByVal TipoPuntatore As Integer, ByVal TipoLineaStorGraf As Integer, ByVal LineeDivisorieGiorni As Integer, ByVal VisBtnComandi As Integer)
        ' Writes all cycle parameters of chart NForm in a single UPDATE on the row with ID =
        ' NForm. C32 to C35 go in as passed; their ranges are enforced only when
        ' Carica_Dati_Battleplan_dei_Form reads them back.
        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand

        Try
            '  Creo la connessione 

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System1.mdb"
            cnSIS.Open()

            '      imposto il comando
            cmdSIS = New OleDb.OleDbCommand
            cmdSIS.CommandType = Data.CommandType.Text

            Dim TabellaSIS As String
            Dim Comando As String
            ' The statement mixes inline values with one ? placeholder for C31. OLE DB binds
            ' parameters by position, so that single parameter is the only one added. Proporzione
            ' is written inside quotes, so a decimal comma from the current culture stays within
            ' one literal instead of splitting the SET list.
            TabellaSIS = "Tab1"
            '  Comando per salvare i dati del battleplan
            Comando = "UPDATE " & TabellaSIS & " SET C11 = " & _
            NSot & _
            ", C12 = " & NBattl & _
            ", C13 = " & Tempi & _
            ", C14 = " & Sottociclo & _
            ", C15 = " & Tendenza & _
            ", C16 = " & Durata & _
            ", C17 = '" & Val(Replace(Proporzione, ",", ".")) & _
            "', C18 = " & ColorBattl & _
            ", C19 = " & PosSotHMin & _
            ", C20 = " & PosSotH & _
            ", C21 = " & PosSotHMax & _
            ", C22 = " & ExtraDurataMin & _
            ", C23 = " & ExtraDurata & _
            ", C24 = " & ExtraDurataMax & _
            ", C25 = " & CompSotMin & _
            ", C26 = " & CompSot & _
            ", C27 = " & CompsotMax & _
            ", C28 = " & PosSotVMin & _
            ", C29 = " & PosSotV & _
            ", C30 = " & PosSotVMax & _
            ", C31 = ?" & _
            ", C32 = " & TipoPuntatore & _
            ", C33 = " & TipoLineaStorGraf & _
            ", C34 = " & LineeDivisorieGiorni & _
            ", C35 = " & VisBtnComandi & _
            "  WHERE ID = " & NForm

            '      eseguo il comando 
            cmdSIS.CommandText = Comando
            ' If turns Nothing into an empty string, so the parameter always carries a value. The
            ' name "@C31" is not used for binding; the value goes to the only ?.
            cmdSIS.Parameters.AddWithValue("@C31", If(DataOraUltDato, ""))
            cmdSIS.Connection = cnSIS

            cmdSIS.ExecuteNonQuery()

            '      chiudo la connessione
            cnSIS.Close()


        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Salvataggio dei Dati del Battleplan")

        End Try
    End Sub
    '---------------------------------
    '          INDICATORI
    '---------------------------------


    Public Sub Carica_Dati_Indicatori()
        ' Loads on/off switches from Tab1 of C3System2.mdb. Row ID N is chart N, and column Cx
        ' goes to Indicatore(x, N, 0, 0). Only a stored 1 means on; 0, any other number and null
        ' all mean off.
        Dim N As Integer
        Dim x As Integer
        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand
        Dim drSIS As OleDb.OleDbDataReader

        Try
            '-----------------------------------------------------------------------------------------
            '                               CONNESSIONI
            '-----------------------------------------------------------------------------------------
            '      CONNESSIONE TAB1 DI SYSTEM

            Dim tabellaSIS As String

            '      CREO LA CONNESSIONE C3SYSTEM2

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System2.mdb"
            cnSIS.Open()
            '      imposto la selezione
            tabellaSIS = "Tab1"

            Dim comandoSIS As String
            For N = 1 To Cycles_Navigator.QtFormBattl

                '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////
                comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & N

                '      creo il data adapter  e il datareader SIS
                cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                drSIS = cmdSIS.ExecuteReader

                '      leggo il primo record TAB1
                drSIS.Read()


                'INDICATORI CICLI
                'COLONNA C1:Ciclo1
                If Not IsDBNull(drSIS("C1")) Then
                    If drSIS("C1") = 1 Then
                        Indicatore(1, N, 0, 0) = True
                    Else
                        Indicatore(1, N, 0, 0) = False
                    End If
                Else
                    Indicatore(1, N, 0, 0) = False
                End If
                'COLONNA C5: ciclo 2 m
                If Not IsDBNull(drSIS("C5")) Then
                    If drSIS("C5") = 1 Then
                        Indicatore(5, N, 0, 0) = True
                    Else
                        Indicatore(5, N, 0, 0) = False
                    End If
                Else
                    Indicatore(5, N, 0, 0) = False
                End If
                'COLONNA C10: ciclo 3 m
                If Not IsDBNull(drSIS("C10")) Then
                    If drSIS("C10") = 1 Then
                        Indicatore(10, N, 0, 0) = True
                    Else
                        Indicatore(10, N, 0, 0) = False
                    End If
                Else
                    Indicatore(10, N, 0, 0) = False
                End If
                'COLONNA C11: extraciclo
                If Not IsDBNull(drSIS("C11")) Then
                    If drSIS("C11") = 1 Then
                        Indicatore(11, N, 0, 0) = True
                    Else
                        Indicatore(11, N, 0, 0) = False
                    End If
                Else
                    Indicatore(11, N, 0, 0) = False
                End If
                'COLONNA C12: ciclo dominante
                If Not IsDBNull(drSIS("C12")) Then
                    If drSIS("C12") = 1 Then
                        Indicatore(12, N, 0, 0) = True
                    Else
                        Indicatore(12, N, 0, 0) = False
                    End If
                Else
                    Indicatore(12, N, 0, 0) = False
                End If

                'COLONNA C13: ciclo minore
                If Not IsDBNull(drSIS("C13")) Then
                    If drSIS("C13") = 1 Then
                        Indicatore(13, N, 0, 0) = True
                    Else
                        Indicatore(13, N, 0, 0) = False
                    End If
                Else
                    Indicatore(13, N, 0, 0) = False
                End If
                'COLONNA C20 : NODI BATTLEROLLO 
                If Not IsDBNull(drSIS("C20")) Then
                    If drSIS("C20") = 1 Then
                        Indicatore(20, N, 0, 0) = True
                    Else
                        Indicatore(20, N, 0, 0) = False
                    End If
                Else
                    Indicatore(20, N, 0, 0) = False
                End If
                'COLONNA C21 : LIMITI MINIMI BATTLEROLLO 
                If Not IsDBNull(drSIS("C21")) Then
                    If drSIS("C21") = 1 Then
                        Indicatore(21, N, 0, 0) = True
                    Else
                        Indicatore(21, N, 0, 0) = False
                    End If
                Else
                    Indicatore(21, N, 0, 0) = False
                End If
                'COLONNA C22: ZONE A LATERALIT*BATTLEROLLO 
                If Not IsDBNull(drSIS("C22")) Then
                    If drSIS("C22") = 1 Then
                        Indicatore(22, N, 0, 0) = True
                    Else
                        Indicatore(22, N, 0, 0) = False
                    End If
                Else
                    Indicatore(22, N, 0, 0) = False
                End If
                'COLONNA C26: ZONE B DOMINANTE BATTLEROLLO 

                If Not IsDBNull(drSIS("C26")) Then
                    If drSIS("C26") = 1 Then
                        Indicatore(26, N, 0, 0) = True
                    Else
                        Indicatore(26, N, 0, 0) = False
                    End If
                Else
                    Indicatore(26, N, 0, 0) = False
                End If

                'LIMITI STORICI GRAFICI
                x = 28
                ' The integer x reads the column by its ordinal position, not by name, so this
                ' relies on the column order of Tab1. Salva_Dati_Indicatori addresses the same
                ' setting by the name "C" & NInd, and the two only agree while position and name
                ' line up.
                If Not IsDBNull(drSIS(x)) Then
                    If drSIS(x) = 1 Then
                        Indicatore(x, N, 0, 0) = True
                    Else
                        Indicatore(x, N, 0, 0) = False
                    End If
                Else
                    Indicatore(x, N, 0, 0) = False
                End If

                'LIMITI MINIMI STORICI GRAFICI
                If Not IsDBNull(drSIS("C30")) Then
                    If drSIS("C30") = 1 Then
                        Indicatore(30, N, 0, 0) = True
                    Else
                        Indicatore(30, N, 0, 0) = False
                    End If
                Else
                    Indicatore(30, N, 0, 0) = False
                End If

                'COLONNA C31
                If Not IsDBNull(drSIS("C31")) Then
                    If drSIS("C31") = 1 Then
                        Indicatore(31, N, 0, 0) = True
                    Else
                        Indicatore(31, N, 0, 0) = False
                    End If
                Else
                    Indicatore(31, N, 0, 0) = False
                End If

                'COLONNA C32:LIMITI GRAFICI GIORNALIERI
                If Not IsDBNull(drSIS("C32")) Then
                    If drSIS("C32") = 1 Then
                        Indicatore(32, N, 0, 0) = True
                    Else
                        Indicatore(32, N, 0, 0) = False
                    End If
                Else
                    Indicatore(32, N, 0, 0) = False
                End If

                'COLONNA C33
                If Not IsDBNull(drSIS("C33")) Then
                    If drSIS("C33") = 1 Then
                        Indicatore(33, N, 0, 0) = True
                    Else
                        Indicatore(33, N, 0, 0) = False
                    End If
                Else
                    Indicatore(33, N, 0, 0) = False
                End If

                'INDICATORI BTN
                'LINEAENERGETICA
                x = 36
                ' This is the same ordinal lookup. x is both the reader's column position and the
                ' first index of Indicatore, so moving a column in the table changes which flag
                ' gets loaded.
                If Not IsDBNull(drSIS(x)) Then
                    If drSIS(x) = 1 Then
                        Indicatore(x, N, 0, 0) = True
                    Else
                        Indicatore(x, N, 0, 0) = False
                    End If
                Else
                    Indicatore(x, N, 0, 0) = False
                End If
                'INFO
                x = 40
                If Not IsDBNull(drSIS(x)) Then
                    If drSIS(x) = 1 Then
                        Indicatore(x, N, 0, 0) = True
                    Else
                        Indicatore(x, N, 0, 0) = False
                    End If
                Else
                    Indicatore(x, N, 0, 0) = False
                End If
                'CONTROLLO
                x = 41
                If Not IsDBNull(drSIS(x)) Then
                    If drSIS(x) = 1 Then
                        Indicatore(x, N, 0, 0) = True
                    Else
                        Indicatore(x, N, 0, 0) = False
                    End If
                Else
                    Indicatore(x, N, 0, 0) = False
                End If
                'LINEEDISSOLVENZA
                x = 42
                If Not IsDBNull(drSIS(x)) Then
                    If drSIS(x) = 1 Then
                        Indicatore(x, N, 0, 0) = True
                    Else
                        Indicatore(x, N, 0, 0) = False
                    End If
                Else
                    Indicatore(x, N, 0, 0) = False
                End If
                'VIEW
                x = 46
                If Not IsDBNull(drSIS(x)) Then
                    If drSIS(x) = 1 Then
                        Indicatore(x, N, 0, 0) = True
                    Else
                        Indicatore(x, N, 0, 0) = False
                    End If
                Else
                    Indicatore(x, N, 0, 0) = False
                End If
                ' Chiudo il datareader
                drSIS.Close()
            Next
            cnSIS.Close()
        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Caricamento Indicatori dei Battleplan")
        End Try
    End Sub

    'salva singoli Dati dei Singoli Indicatori TAB1 BATTLEPLAN IN SYSTEM- NInd=numero dell'indicatore
    'es. NInd=20 significa Nodi di Battlerollo 
    Public Sub Salva_Dati_Indicatori(ByVal NInd As Integer, ByVal NForm As Integer)
        ' Stores one switch in column "C" & NInd, so NInd has to name an existing column, e.g.
        ' NInd = 20 writes C20. True is saved as 1 and anything else as 0, which matches the
        ' loader's rule that only 1 means on.
        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand

        Try
            '  Creo la connessione 

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System2.mdb"
            cnSIS.Open()

            '      imposto il comando
            cmdSIS = New OleDb.OleDbCommand
            cmdSIS.CommandType = Data.CommandType.Text

            Dim TabellaSIS As String

            TabellaSIS = "Tab1"

            Dim Comando As String
            ' The value saved is the current Indicatore(NInd, NForm, 0, 0), so the array must be
            ' updated before this call.
            If Indicatore(NInd, NForm, 0, 0) = True Then
                ' Comando per salvare 1
                Comando = "UPDATE " & TabellaSIS & " SET C" & NInd & "= 1 WHERE ID = " & NForm

            Else
                ' Comando per salvare 0
                Comando = "UPDATE " & TabellaSIS & " SET C" & NInd & "= 0 WHERE ID = " & NForm

            End If
            '      eseguo il comando 
            cmdSIS.CommandText = Comando
            cmdSIS.Connection = cnSIS

            cmdSIS.ExecuteNonQuery()

            '      chiudo la connessione
            cnSIS.Close()


        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Salvataggio dei Dati dell' Indicatore " & NInd)
        End Try


    End Sub
    'DATI VARI IN C3SYSTEM3
    Public Sub Carica_Dati_Vari()
        ' Loads the 16 custom colours from Tab1 and the colour-combination switch from Tab2 of
        ' C3System3.mdb. Each part has its own Try, so a failure on Tab1 still lets Tab2 load.
        Dim N As Integer
        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand
        Dim drSIS As OleDb.OleDbDataReader

        ' An upper bound of 15 gives indices 0 to 15, exactly the 16 rows read below.
        ReDim Cycles_Navigator.ColPers(15)
        'CARICAMENTO COLPERS
        Try

            '      CONNESSIONE TAB1 DI C3SYSTEM3
            Dim tabellaSIS As String

            '      CREO LA CONNESSIONE C3SYSTEM3

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System3.mdb"
            cnSIS.Open()
            '      imposto la selezione
            tabellaSIS = "Tab1"

            Dim comandoSIS As String
            For N = 1 To 16

                '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////
                comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & N

                '      creo il data adapter  e il datareader SIS
                cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                drSIS = cmdSIS.ExecuteReader

                '      leggo il primo record TAB1
                drSIS.Read()

                '      mappo i campi del database sulle variabili
                If Not IsDBNull(drSIS("C1")) Then
                    ' Row ID N maps to index N - 1: ID 1 fills ColPers(0) and ID 16 fills
                    ' ColPers(15). A null colour becomes 0.
                    ColPers(N - 1) = drSIS("C1")
                Else
                    ColPers(N - 1) = 0
                End If

                drSIS.Close()
            Next N
            ' Chiudo la connessione
            cnSIS.Close()
        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Caricamento dei Dati Vari")
        End Try
        'CARICAMENTO COMBCOLORI
        Try

            '      CONNESSIONE TAB2 DI C3SYSTEM3
            Dim tabellaSIS As String

            '      CREO LA CONNESSIONE C3SYSTEM3
            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System3.mdb"
            cnSIS.Open()
            '      imposto la selezione

            tabellaSIS = "Tab2"
            Dim comandoSIS As String
            comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = 1"

            '      creo il data adapter  e il datareader SIS
            cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
            drSIS = cmdSIS.ExecuteReader

            '      leggo il primo record TAB2
            drSIS.Read()

            '      mappo i campi del database sulle variabili
            If drSIS("C1") = 1 Then

                ' Only a stored 1 gives 1; every other number gives 0.
                CombColori = 1

            Else

                CombColori = 0

            End If
            drSIS.Close()

            ' Chiudo la connessione
            cnSIS.Close()
        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Caricamento dei Dati Vari")
        End Try

    End Sub
    ' SALVATAGGIO DATI TAB1
    'Salva Dati Vari colori personalizzati
    Public Sub Salva_Dati_Vari_Tab1()
        ' Writes the 16 custom colours back, row ID N from ColPers(N - 1). One command is reused
        ' and only its text changes, since no parameters are added.
        Dim N As Integer

        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand

        Try
            '  Creo la connessione  

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System3.mdb"
            cnSIS.Open()

            '      imposto il comando
            cmdSIS = New OleDb.OleDbCommand
            cmdSIS.CommandType = Data.CommandType.Text

            Dim TabellaSIS As String

            TabellaSIS = "Tab1"

            ' Format with "0" rounds to a whole number without separators, so a value such as
            ' 16711680.4 is written as 16711680. The literal then never contains a decimal comma.
            For N = 1 To 16
                '  Comando per salvare il valore di ColPers(N - 1)
                Dim Comando As String = "UPDATE " & TabellaSIS & " SET C1 = " & Format(ColPers(N - 1), "0") & " WHERE ID = " & N

                '      eseguo il comando 
                cmdSIS.CommandText = Comando
                cmdSIS.Connection = cnSIS

                cmdSIS.ExecuteNonQuery()

            Next N

            '      chiudo la connessione
            cnSIS.Close()


        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Salvataggio dei Dati Vari1")
        End Try
    End Sub
    ' SALVATAGGIO DATI TAB2
    'Salva Dati Vari combinazione fissa o variabile dei colori
    Public Sub Salva_Dati_Vari_Tab2()

        ' Writes CombColori into the single row with ID 1 of Tab2.
        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand

        Try
            '  Creo la connessione  

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System3.mdb"
            cnSIS.Open()

            '      imposto il comando
            cmdSIS = New OleDb.OleDbCommand
            cmdSIS.CommandType = Data.CommandType.Text

            Dim TabellaSIS As String

            TabellaSIS = "Tab2"


            '  Comando per salvare il valore di CombColori
            Dim Comando As String = "UPDATE " & TabellaSIS & " SET C1 = " & CombColori & " WHERE ID = 1"

            '      eseguo il comando 
            cmdSIS.CommandText = Comando
            cmdSIS.Connection = cnSIS

            cmdSIS.ExecuteNonQuery()
            '      chiudo la connessione
            cnSIS.Close()


        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Salvataggio dei Dati Vari2")
        End Try
    End Sub
    'DATI USER ID IN C3SYSTEM3
    Public Sub Carica_User_Id()
        ' Restores the remember flag and the remembered login name from row ID 1 of Tab3 in
        ' C3System3.mdb into FLogin.


        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand
        Dim drSIS As OleDb.OleDbDataReader

        Try

            '      CONNESSIONE TAB3 DI C3SYSTEM3
            Dim tabellaSIS As String

            '      CREO LA CONNESSIONE C3SYSTEM3

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System3.mdb"
            cnSIS.Open()
            '      imposto la selezione
            tabellaSIS = "Tab3"

            Dim comandoSIS As String
            comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & 1

            '      creo il data adapter  e il datareader SIS
            cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
            drSIS = cmdSIS.ExecuteReader

            '      leggo il primo record TAB3
            drSIS.Read()

            '      mappo i campi del database sulle variabili
            If Not IsDBNull(drSIS("C1")) Then
                ' C1 is compared with the text "1", matching the quoted '1' written by
                ' Salva_User_Id. This only ever ticks the box and never clears it, so the name
                ' below also loads when the box was already ticked before this call.
                If drSIS("C1") = "1" Then
                    FLogin.ChkRicordaUserId.Checked = True
                End If
            End If
            If Not IsDBNull(drSIS("C2")) Then
                ' The name is taken only while the box is ticked, so a stored name is ignored when
                ' remembering is off.
                If FLogin.ChkRicordaUserId.Checked = True Then
                    FLogin.TxtUser.Text = drSIS("C2")
                End If
            End If


            drSIS.Close()


            ' Chiudo la connessione
            cnSIS.Close()
        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Caricamento dei Dati User")
        End Try

    End Sub
    ' SALVATAGGIO DATI TAB3
    Public Sub Salva_User_Id()

        ' Saves the remember flag and the name with two UPDATEs on row ID 1. When remembering is
        ' off, the stored name is cleared to an empty text.
        Dim cmdSIS As OleDb.OleDbCommand
        Dim cnSIS As OleDb.OleDbConnection


        Try
            '  Creo la connessione  
            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System3.mdb"
            cnSIS.Open()

            '      imposto il comando
            cmdSIS = New OleDb.OleDbCommand
            cmdSIS.CommandType = Data.CommandType.Text

            Dim TabellaSIS As String

            TabellaSIS = "Tab3"
            If FLogin.ChkRicordaUserId.Checked = True Then
                '  Comando per salvare il valore di UserId
                Dim Comando As String = "UPDATE " & TabellaSIS & " SET C1 = '1' WHERE ID = " & 1

                '      eseguo il comando 
                cmdSIS.CommandText = Comando
                cmdSIS.Connection = cnSIS

                cmdSIS.ExecuteNonQuery()
                '  Comando per salvare il valore di UserId
                Comando = "UPDATE " & TabellaSIS & " SET C2 = ? WHERE ID = " & 1

                '      eseguo il comando 
                cmdSIS.CommandText = Comando
                ' The name goes in through the ? placeholder, so quotes or other characters in it
                ' become part of the stored value, not of the statement. The first UPDATE added no
                ' parameter, so this is the only one in the collection.
                cmdSIS.Parameters.AddWithValue("@C2", FLogin.TxtUser.Text)
                cmdSIS.Connection = cnSIS

                cmdSIS.ExecuteNonQuery()

            Else
                '  Comando per salvare il valore di UserId
                Dim Comando As String = "UPDATE " & TabellaSIS & " SET C1 = 0 WHERE ID = " & 1

                '      eseguo il comando 
                cmdSIS.CommandText = Comando
                cmdSIS.Connection = cnSIS

                cmdSIS.ExecuteNonQuery()
                '  Comando per salvare il valore di UserId
                Comando = "UPDATE " & TabellaSIS & " SET C2 = '' WHERE ID = " & 1

                '      eseguo il comando 
                cmdSIS.CommandText = Comando
                cmdSIS.Connection = cnSIS

                cmdSIS.ExecuteNonQuery()
            End If
            '      chiudo la connessione
            cnSIS.Close()


        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Salvataggio dei Dati User")
        End Try
    End Sub
    '---------------------------------
    '         LINEE COLORE
    '---------------------------------
    Public Sub Carica_Dati_Linee()

        ' Loads chart line styles from Tab1 of C3System4.mdb into LineeGrafBattl. Element (Riga,
        ' 0, 0) is the background colour from C0, and each column from C1 holds one line as a
        ' ;-separated text. There is no ReDim here, so the array must already have room for
        ' QtFormBattl rows, the line count and a third index up to 6.
        Dim N As Integer
        Dim Riga As Integer
        Dim Lett As Object

        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand
        Dim drSIS As OleDb.OleDbDataReader


        Try

            '-----------------------------------------------------------------------------------------
            '                               CONNESSIONI
            '-----------------------------------------------------------------------------------------
            '      CONNESSIONE TAB1 DI SYSTEM

            Dim tabellaSIS As String

            '      CREO LA CONNESSIONE C3SYSTEM4

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System4.mdb"
            cnSIS.Open()
            '      imposto la selezione
            tabellaSIS = "Tab1"

            Dim comandoSIS As String
            For Riga = 1 To Cycles_Navigator.QtFormBattl

                '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////
                comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & Riga
                '      creo il data adapter  e il datareader SIS
                cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                drSIS = cmdSIS.ExecuteReader

                '      leggo il primo record TAB1
                drSIS.Read()
                'Carico il colore per attivazione copertura del monitor schermo attraverso i rettangoli dei battleplan
                If Not IsDBNull(drSIS("C0")) Then
                    ' Zero and null both become 255, so a background saved as 0 comes back as 255.
                    If drSIS("C0") <> 0 Then
                        LineeGrafBattl(Riga, 0, 0) = drSIS("C0")

                    Else
                        LineeGrafBattl(Riga, 0, 0) = 255

                    End If
                Else
                    LineeGrafBattl(Riga, 0, 0) = 255
                End If
                drSIS.Close()

                ' Each line number selects the same row again with its own reader, which is closed
                ' before the next pass.
                For N = 1 To QtLineeDistanza

                    '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////
                    comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & Riga
                    '      creo il data adapter  e il datareader SIS
                    cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                    drSIS = cmdSIS.ExecuteReader

                    '      leggo il primo record TAB1
                    drSIS.Read()

                    '      mappo i campi del database sulle variabili

                    'carico le ynee di grafico

                    If Not IsDBNull(drSIS("C" & N)) Then
                        Lett = drSIS("C" & N)

                        ' An empty or null column leaves the entries of this line as they were.
                        ' Nothing here resets them before loading.
                        If Lett <> "" Then

                            ' The stored text is flag;colour;type;thickness;low;high in that
                            ' order, as written by Salva_Dati_Linee. "1;255;2;3;10;20" fills
                            ' elements 1 to 6 with 1, 255, 2, 3, 10 and 20. A text with fewer than
                            ' six fields raises an index error, and the Catch then ends the whole
                            ' load.
                            Lett = Split(drSIS("C" & N), ";")
                            '      = : Riga : N : => c'è la linea di grafico
                            '      = : Riga : N : 0 =>Attivazione: 1 => visibile; 0 =>inattiva
                            '      = : Riga : N : 1 colore
                            '      = : Riga : N : 2 Tipo
                            '      = : Riga : N : 3 Spessore
                            '      = : Riga : N : 4 Low
                            '      = : Riga : N : 5 High
                            If Lett(0) = 1 Then
                                LineeGrafBattl(Riga, N, 1) = Lett(0)

                            Else
                                LineeGrafBattl(Riga, N, 1) = 0
                            End If
                            ' An empty field in positions 1 to 5 switches the line off by clearing
                            ' element 1. The matching element keeps whatever it held before. For
                            ' example, "1;;2;3;10;20" loads as inactive, the old colour stays, and
                            ' elements 3 to 6 become 2, 3, 10 and 20.
                            If Lett(1) <> "" Then : LineeGrafBattl(Riga, N, 2) = Lett(1) : Else : LineeGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(2) <> "" Then : LineeGrafBattl(Riga, N, 3) = Lett(2) : Else : LineeGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(3) <> "" Then : LineeGrafBattl(Riga, N, 4) = Lett(3) : Else : LineeGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(4) <> "" Then : LineeGrafBattl(Riga, N, 5) = Lett(4) : Else : LineeGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(5) <> "" Then : LineeGrafBattl(Riga, N, 6) = Lett(5) : Else : LineeGrafBattl(Riga, N, 1) = 0 : End If
                        End If
                    End If

                    drSIS.Close()

                Next N
            Next
            ' Chiudo la connessione
            cnSIS.Close()


        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Caricamento dei Dati Linee")
        End Try
        'FINE CICLO

    End Sub


    Public Sub Salva_Dati_Linee(ByVal NLinea As Integer, ByVal NForm As Integer)
        ' Saves one item of chart NForm. NLinea = 0 writes the background colour to C0; any other
        ' NLinea writes that line to column "C" & NLinea, in the text layout read by
        ' Carica_Dati_Linee.
        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand

        Try

            '  Creo la connessione 

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System4.mdb"
            cnSIS.Open()

            '      imposto il comando
            cmdSIS = New OleDb.OleDbCommand
            cmdSIS.CommandType = Data.CommandType.Text
            Dim TabellaSIS As String
            Dim Comando As String
            Dim OggettoString As String

            TabellaSIS = "Tab1"
            If NLinea = 0 Then
                ' Comando per salvare il colore di sfondo
                Comando = "UPDATE " & TabellaSIS & " SET C0 = " & LineeGrafBattl(NForm, 0, 0) & " WHERE ID = " & NForm
            Else
                ' Only an active line (element 1 equal to 1) keeps its properties in the database.
                ' Any other value stores an empty text, which the loader skips, so a switched-off
                ' line gets nothing back from the database on the next load.
                If LineeGrafBattl(NForm, NLinea, 1) = 1 Then

                    'Attivata... salvo tutte le caratteristiche
                    OggettoString = LineeGrafBattl(NForm, NLinea, 1) & ";" & LineeGrafBattl(NForm, NLinea, 2) & ";" & LineeGrafBattl(NForm, NLinea, 3) & ";" & LineeGrafBattl(NForm, NLinea, 4) & ";" & LineeGrafBattl(NForm, NLinea, 5) & ";" & LineeGrafBattl(NForm, NLinea, 6)

                Else

                    ' Disattivata... non salvo le caratteristiche
                    OggettoString = ""
                End If

                ' NLinea must match an existing column of Tab1. The text binds to the positional ?
                ' placeholder; the name "@Valore" is not used for binding.
                Comando = "UPDATE " & TabellaSIS & " SET C" & NLinea & "= ? WHERE ID = " & NForm
                cmdSIS.Parameters.AddWithValue("@Valore", OggettoString)

            End If


            '      eseguo il comando 
            cmdSIS.CommandText = Comando
            cmdSIS.Connection = cnSIS

            cmdSIS.ExecuteNonQuery()

            '      chiudo la connessione
            cnSIS.Close()


        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Salvataggio dei Dati delle Lineea ")

        End Try
    End Sub

    '---------------------------------
    '       GRADUAZIONI
    '---------------------------------
    '1.Graduazioni Distanze
    Public Sub Carica_Dati_Distanze()
        ' Loads distance-grid styles with the same layout as the lines, from Tab2 of C3System4.mdb
        ' into DistGrafBattl. C0 is the background and each later column is
        ' flag;colour;period;thickness;low;high.
        Dim N As Integer
        Dim Riga As Integer
        Dim Lett As Object

        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand
        Dim drSIS As OleDb.OleDbDataReader


        Try

            '-----------------------------------------------------------------------------------------
            '                               CONNESSIONI
            '-----------------------------------------------------------------------------------------
            '      CONNESSIONE TAB2 DI SYSTEM

            Dim tabellaSIS As String

            '      CREO LA CONNESSIONE C3SYSTEM4

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System4.mdb"
            cnSIS.Open()
            '      imposto la selezione
            tabellaSIS = "Tab2"

            Dim comandoSIS As String
            For Riga = 1 To Cycles_Navigator.QtFormBattl

                '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////
                comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & Riga
                '      creo il data adapter  e il datareader SIS
                cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                drSIS = cmdSIS.ExecuteReader

                '      leggo il primo record TAB2
                drSIS.Read()
                'Carico il colore per attivazione copertura del monitor schermo attraverso i rettangoli dei battleplan
                If Not IsDBNull(drSIS("C0")) Then
                    ' Zero and null both become 255, as for the line background.
                    If drSIS("C0") <> 0 Then
                        DistGrafBattl(Riga, 0, 0) = drSIS("C0")

                    Else
                        DistGrafBattl(Riga, 0, 0) = 255

                    End If
                Else
                    DistGrafBattl(Riga, 0, 0) = 255
                End If
                drSIS.Close()

                For N = 1 To QtLineeDistanza

                    '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////
                    comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & Riga
                    '      creo il data adapter  e il datareader SIS
                    cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                    drSIS = cmdSIS.ExecuteReader

                    '      leggo il primo record TAB2
                    drSIS.Read()

                    '      mappo i campi del database sulle variabili

                    'carico le ynee di grafico

                    If Not IsDBNull(drSIS("C" & N)) Then
                        Lett = drSIS("C" & N)

                        If Lett <> "" Then

                            ' "1;255;5;1;0;100" fills elements 1 to 6 in order. Fewer than six
                            ' fields raise an index error that ends the load.
                            Lett = Split(drSIS("C" & N), ";")
                            '      = : Riga : N : => c'è la ynea di grafico
                            '      = : Riga : N : 0 =>attivazione: 1 => visibile; 0 =>inattiva
                            '      = : Riga : N : 1 colore
                            '      = : Riga : N : 2 periodo
                            '      = : Riga : N : 3 spessore
                            '      = : Riga : N : 4 Basso
                            '      = : Riga : N : 5 Alto
                            If Lett(0) = 1 Then
                                DistGrafBattl(Riga, N, 1) = Lett(0)

                            Else
                                DistGrafBattl(Riga, N, 1) = 0
                            End If
                            ' An empty field switches the entry off and keeps the old value in the
                            ' matching element.
                            If Lett(1) <> "" Then : DistGrafBattl(Riga, N, 2) = Lett(1) : Else : DistGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(2) <> "" Then : DistGrafBattl(Riga, N, 3) = Lett(2) : Else : DistGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(3) <> "" Then : DistGrafBattl(Riga, N, 4) = Lett(3) : Else : DistGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(4) <> "" Then : DistGrafBattl(Riga, N, 5) = Lett(4) : Else : DistGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(5) <> "" Then : DistGrafBattl(Riga, N, 6) = Lett(5) : Else : DistGrafBattl(Riga, N, 1) = 0 : End If

                        End If
                    End If
                    drSIS.Close()
                Next N
            Next
            ' Chiudo la connessione
            cnSIS.Close()

        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Caricamento dei Dati Distanze")
        End Try
        'FINE CICLO

    End Sub
    'SALVATAGGIO  delle Le linee di Graduazione degli assi delle percentuali 
    Public Sub Salva_Dati_Distanze(ByVal NLinea As Integer, ByVal NForm As Integer)
        ' Saves one distance-grid item of chart NForm to Tab2. NLinea = 0 is the background in C0;
        ' other values write column "C" & NLinea.
        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand

        Try

            '  Creo la connessione 

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System4.mdb"
            cnSIS.Open()

            '      imposto il comando
            cmdSIS = New OleDb.OleDbCommand
            cmdSIS.CommandType = Data.CommandType.Text
            Dim TabellaSIS As String
            Dim Comando As String
            Dim OggettoString As String

            TabellaSIS = "Tab2"
            If NLinea = 0 Then
                ' Comando per salvare il colore di sfondo
                Comando = "UPDATE " & TabellaSIS & " SET C0 = " & DistGrafBattl(NForm, 0, 0) & " WHERE ID = " & NForm
            Else
                ' The six fields are joined in the order Carica_Dati_Distanze splits them. An
                ' inactive entry stores "", which the loader skips.
                If DistGrafBattl(NForm, NLinea, 1) = 1 Then

                    'Attivata... salvo tutte le caratteristiche
                    OggettoString = DistGrafBattl(NForm, NLinea, 1) & ";" & DistGrafBattl(NForm, NLinea, 2) & ";" & DistGrafBattl(NForm, NLinea, 3) & ";" & DistGrafBattl(NForm, NLinea, 4) & ";" & DistGrafBattl(NForm, NLinea, 5) & ";" & DistGrafBattl(NForm, NLinea, 6)

                Else

                    ' Disattivata... non salvo le caratteristiche
                    OggettoString = ""
                End If

                Comando = "UPDATE " & TabellaSIS & " SET C" & NLinea & "= ? WHERE ID = " & NForm
                cmdSIS.Parameters.AddWithValue("@Valore", OggettoString)

            End If


            '      eseguo il comando 
            cmdSIS.CommandText = Comando
            cmdSIS.Connection = cnSIS

            cmdSIS.ExecuteNonQuery()

            '      chiudo la connessione
            cnSIS.Close()

        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Salvataggio dei Dati delle Distanze")
        End Try
    End Sub
    'Graduazioni TESTO SCRITTE ABC
    Public Sub Carica_Dati_Abc()
        ' Loads text-label styles from Tab3 of C3System4.mdb into AbcGrafBattl, QtAbc entries per
        ' chart. Each text has five fields, flag;colour;period;thickness;low, so the third index
        ' runs to 5.
        Dim N As Integer
        Dim Riga As Integer
        Dim Lett As Object

        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand
        Dim drSIS As OleDb.OleDbDataReader


        Try

            '-----------------------------------------------------------------------------------------
            '                               CONNESSIONI
            '-----------------------------------------------------------------------------------------
            '      CONNESSIONE TAB3 DI SYSTEM

            Dim tabellaSIS As String

            '      CREO LA CONNESSIONE C3SYSTEM4

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System4.mdb"
            cnSIS.Open()
            '      imposto la selezione
            tabellaSIS = "Tab3"

            Dim comandoSIS As String
            For Riga = 1 To Cycles_Navigator.QtFormBattl

                '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////
                comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & Riga
                '      creo il data adapter  e il datareader SIS
                cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                drSIS = cmdSIS.ExecuteReader

                '      leggo il primo record TAB3
                drSIS.Read()
                'Carico il colore per attivazione copertura del monitor schermo attraverso i rettangoli dei battleplan
                If Not IsDBNull(drSIS("C0")) Then
                    ' Zero and null both become 255.
                    If drSIS("C0") <> 0 Then
                        AbcGrafBattl(Riga, 0, 0) = drSIS("C0")

                    Else
                        AbcGrafBattl(Riga, 0, 0) = 255

                    End If
                Else
                    AbcGrafBattl(Riga, 0, 0) = 255
                End If
                drSIS.Close()

                For N = 1 To QtAbc

                    '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////
                    comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & Riga
                    '      creo il data adapter  e il datareader SIS
                    cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                    drSIS = cmdSIS.ExecuteReader

                    '      leggo il primo record TAB3
                    drSIS.Read()

                    '      mappo i campi del database sulle variabili

                    'carico le ynee di grafico

                    If Not IsDBNull(drSIS("C" & N)) Then
                        Lett = drSIS("C" & N)

                        If Lett <> "" Then

                            ' "1;0;2;1;10" fills elements 1 to 5. A sixth field, if present, is
                            ' ignored, and fewer than five raise an index error.
                            Lett = Split(drSIS("C" & N), ";")
                            '      = : Riga : N : => c'è la ynea di grafico
                            '      = : Riga : N : 0 =>attivazione: 1 => visibile; 0 =>inattiva
                            '      = : Riga : N : 1 colore
                            '      = : Riga : N : 2 periodo
                            '      = : Riga : N : 3 spessore
                            '      = : Riga : N : 4 Basso
                            If Lett(0) = 1 Then
                                AbcGrafBattl(Riga, N, 1) = Lett(0)

                            Else
                                AbcGrafBattl(Riga, N, 1) = 0
                            End If
                            ' An empty field switches the label off and keeps the old value in the
                            ' matching element.
                            If Lett(1) <> "" Then : AbcGrafBattl(Riga, N, 2) = Lett(1) : Else : AbcGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(2) <> "" Then : AbcGrafBattl(Riga, N, 3) = Lett(2) : Else : AbcGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(3) <> "" Then : AbcGrafBattl(Riga, N, 4) = Lett(3) : Else : AbcGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(4) <> "" Then : AbcGrafBattl(Riga, N, 5) = Lett(4) : Else : AbcGrafBattl(Riga, N, 1) = 0 : End If


                        End If
                    End If
                    drSIS.Close()

                Next N
            Next
            ' Chiudo la connessione
            cnSIS.Close()

        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Caricamento dei Dati Abc delle Scritte")
        End Try
        'FINE CICLO

    End Sub
    'SALVATAGGIO  dei dati Abc delle Scritte
    Public Sub Salva_Dati_Abc(ByVal NLinea As Integer, ByVal NForm As Integer)
        ' Saves one label item of chart NForm to Tab3. Five fields are written, matching what
        ' Carica_Dati_Abc reads.
        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand

        Try

            '  Creo la connessione 

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System4.mdb"
            cnSIS.Open()

            '      imposto il comando
            cmdSIS = New OleDb.OleDbCommand
            cmdSIS.CommandType = Data.CommandType.Text
            Dim TabellaSIS As String
            Dim Comando As String
            Dim OggettoString As String

            TabellaSIS = "Tab3"
            If NLinea = 0 Then
                ' Comando per salvare il colore di sfondo
                Comando = "UPDATE " & TabellaSIS & " SET C0 = " & AbcGrafBattl(NForm, 0, 0) & " WHERE ID = " & NForm
            Else
                ' Only an active label keeps its fields; any other flag stores "".
                If AbcGrafBattl(NForm, NLinea, 1) = 1 Then

                    'Attivata... salvo tutte le caratteristiche
                    OggettoString = AbcGrafBattl(NForm, NLinea, 1) & ";" & AbcGrafBattl(NForm, NLinea, 2) & ";" & AbcGrafBattl(NForm, NLinea, 3) & ";" & AbcGrafBattl(NForm, NLinea, 4) & ";" & AbcGrafBattl(NForm, NLinea, 5)

                Else

                    ' Disattivata... non salvo le caratteristiche
                    OggettoString = ""
                End If

                Comando = "UPDATE " & TabellaSIS & " SET C" & NLinea & "= ? WHERE ID = " & NForm
                cmdSIS.Parameters.AddWithValue("@Valore", OggettoString)

            End If


            '      eseguo il comando 
            cmdSIS.CommandText = Comando
            cmdSIS.Connection = cnSIS

            cmdSIS.ExecuteNonQuery()

            '      chiudo la connessione
            cnSIS.Close()

        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Salvataggio dei Dati Abc delle Scritte")
        End Try
    End Sub

    'fibonacci (TAB4)
    Public Sub Carica_Dati_Fibonacci()
        ' Loads Fibonacci level styles from Tab4 of C3System4.mdb into FibonGrafBattl, QtFibonacci
        ' entries per chart. Each uses the same five-field text as the labels.
        Dim N As Integer
        Dim Riga As Integer
        Dim Lett As Object

        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand
        Dim drSIS As OleDb.OleDbDataReader


        Try

            '-----------------------------------------------------------------------------------------
            '                               CONNESSIONI
            '-----------------------------------------------------------------------------------------
            '      CONNESSIONE TAB4 DI SYSTEM

            Dim tabellaSIS As String

            '      CREO LA CONNESSIONE C3SYSTEM4

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System4.mdb"
            cnSIS.Open()
            '      imposto la selezione
            tabellaSIS = "Tab4"

            Dim comandoSIS As String
            For Riga = 1 To Cycles_Navigator.QtFormBattl

                '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////
                comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & Riga
                '      creo il data adapter  e il datareader SIS
                cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                drSIS = cmdSIS.ExecuteReader

                '      leggo il primo record TAB4
                drSIS.Read()
                'Carico il colore per attivazione copertura del monitor schermo attraverso i rettangoli dei battleplan
                If Not IsDBNull(drSIS("C0")) Then
                    ' Zero and null both become 255.
                    If drSIS("C0") <> 0 Then
                        FibonGrafBattl(Riga, 0, 0) = drSIS("C0")

                    Else
                        FibonGrafBattl(Riga, 0, 0) = 255

                    End If
                Else
                    FibonGrafBattl(Riga, 0, 0) = 255
                End If
                drSIS.Close()

                For N = 1 To QtFibonacci

                    '      Ciclo vero e proprio //////////////////////////////////////////////////////////////////////////////////////////////////
                    comandoSIS = " SELECT * FROM " & tabellaSIS & " WHERE ID = " & Riga
                    '      creo il data adapter  e il datareader SIS
                    cmdSIS = New OleDb.OleDbCommand(comandoSIS, cnSIS)
                    drSIS = cmdSIS.ExecuteReader

                    '      leggo il primo record TAB4
                    drSIS.Read()

                    '      mappo i campi del database sulle variabili

                    'carico le ynee di grafico

                    If Not IsDBNull(drSIS("C" & N)) Then
                        Lett = drSIS("C" & N)

                        If Lett <> "" Then

                            ' Five fields fill elements 1 to 5; extra fields are ignored, and
                            ' fewer than five end the load through the Catch.
                            Lett = Split(drSIS("C" & N), ";")
                            '      = : Riga : N : => c'è la ynea di grafico
                            '      = : Riga : N : 0 =>attivazione: 1 => visibile; 0 =>inattiva
                            '      = : Riga : N : 1 colore
                            '      = : Riga : N : 2 periodo
                            '      = : Riga : N : 3 spessore
                            '      = : Riga : N : 4 Basso
                            If Lett(0) = 1 Then
                                FibonGrafBattl(Riga, N, 1) = Lett(0)

                            Else
                                FibonGrafBattl(Riga, N, 1) = 0
                            End If
                            ' An empty field switches the level off and keeps the old value in the
                            ' matching element.
                            If Lett(1) <> "" Then : FibonGrafBattl(Riga, N, 2) = Lett(1) : Else : FibonGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(2) <> "" Then : FibonGrafBattl(Riga, N, 3) = Lett(2) : Else : FibonGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(3) <> "" Then : FibonGrafBattl(Riga, N, 4) = Lett(3) : Else : FibonGrafBattl(Riga, N, 1) = 0 : End If
                            If Lett(4) <> "" Then : FibonGrafBattl(Riga, N, 5) = Lett(4) : Else : FibonGrafBattl(Riga, N, 1) = 0 : End If


                        End If
                    End If
                    drSIS.Close()

                Next N
            Next
            ' Chiudo la connessione
            cnSIS.Close()

        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Caricamento dei Dati dei Fibonacci")
        End Try
        'FINE CICLO

    End Sub
    'SALVATAGGIO  dei livelli di Fibonacci
    Public Sub Salva_Dati_Fibonacci(ByVal NLinea As Integer, ByVal NForm As Integer)
        ' Saves one Fibonacci item of chart NForm to Tab4. NLinea = 0 writes the background to C0;
        ' other values write five fields to column "C" & NLinea.
        Dim cnSIS As OleDb.OleDbConnection
        Dim cmdSIS As OleDb.OleDbCommand

        Try

            '  Creo la connessione 

            cnSIS = New OleDb.OleDbConnection
            cnSIS.ConnectionString = "provider= Microsoft.jet.oledb.4.0; data source =" & Archivi & "C3System4.mdb"
            cnSIS.Open()

            '      imposto il comando
            cmdSIS = New OleDb.OleDbCommand
            cmdSIS.CommandType = Data.CommandType.Text
            Dim TabellaSIS As String
            Dim Comando As String
            Dim OggettoString As String

            TabellaSIS = "Tab4"
            If NLinea = 0 Then
                ' Comando per salvare il colore di sfondo
                Comando = "UPDATE " & TabellaSIS & " SET C0 = " & FibonGrafBattl(NForm, 0, 0) & " WHERE ID = " & NForm
            Else
                ' Only an active level keeps its fields; any other flag stores "", which the
                ' loader leaves untouched.
                If FibonGrafBattl(NForm, NLinea, 1) = 1 Then

                    'Attivata... salvo tutte le caratteristiche
                    OggettoString = FibonGrafBattl(NForm, NLinea, 1) & ";" & FibonGrafBattl(NForm, NLinea, 2) & ";" & FibonGrafBattl(NForm, NLinea, 3) & ";" & FibonGrafBattl(NForm, NLinea, 4) & ";" & FibonGrafBattl(NForm, NLinea, 5)

                Else

                    ' Disattivata... non salvo le caratteristiche
                    OggettoString = ""
                End If

                Comando = "UPDATE " & TabellaSIS & " SET C" & NLinea & "= ? WHERE ID = " & NForm
                cmdSIS.Parameters.AddWithValue("@Valore", OggettoString)

            End If


            '      eseguo il comando 
            cmdSIS.CommandText = Comando
            cmdSIS.Connection = cnSIS

            cmdSIS.ExecuteNonQuery()

            '      chiudo la connessione
            cnSIS.Close()


        Catch ex As Exception
            If cnSIS IsNot Nothing Then cnSIS.Close()
            MessageBox.Show("Errore nel Salvataggio dei Dati dei Fibonacci")
        End Try
    End Sub
End Module
