' Builds the shared price history Stor, indexed by underlying (Sot), timeframe (Tf), slot and
' field, from text files in the Archivi folder and from SQL Server tables, then writes it back to
' those files. Carica_Tutti_Storico_Sql drives the online path. It either reads the local files
' into StorLoc, fetches the missing server rows into StorSql and merges both into Stor, or reloads
' the whole window from the server straight into Stor. In both cases the latest rows from
' UltimeChiusure are appended and the files are rewritten. Carica_Storico_Offline fills Stor from
' the files alone. Within a timeframe, slot QtMaxStor holds the newest row with older rows below
' it, fields 1 to 4 hold date, time, close and volume, and their text form depends on whether
' ImpInternaz is "US".
Imports System.Data.SqlClient
Imports System.IO

Module MStorici

#Region "Definizioni Variabili"
    ''' <summary>
    ''' Scratch copy of the local files, shaped (Sot, Tf, slot, field) like Stor.
    ''' Carica_Storico_Locale sizes and fills it, Carica_Aggiornamento_Storico_Server puts in (Sot,
    ''' Tf, 0, 0) the local slot matching the server row where splicing starts (0 when none), and
    ''' Unisce_Storici_Locale_e_Server reads it and shrinks it back to one element.
    ''' </summary>
    Dim StorLoc(0, 0, 0, 0) As String
    ''' <summary>
    ''' Scratch copy of the rows fetched from the server, same shape. Its (Sot, Tf, 0, 0) holds the
    ''' lowest slot the fetch loop reached, so the slots from there up to QtMaxStor are the fresh
    ''' server rows.
    ''' </summary>
    Dim StorSql(0, 0, 0, 0) As String
#End Region

#Region "Carica Storico e Aggiornamento dal Server"
    ''' <summary>
    ''' Order matters on the incremental path. The server step reads the StorLoc filled by the local
    ''' step, the merge reads the (0, 0) markers both leave and then empties both scratch arrays,
    ''' and the append step compares against the newest slot of Stor, so it must follow whichever
    ''' branch filled Stor.
    ''' </summary>
    Public Sub Carica_Tutti_Storico_Sql()
        Dim NomeDB As String = "Cycles3"
        Dim NomeUtente As String = "CyclesClient3"
        Dim NomePassword As String = "YOUR_PASSWORD"

        'Connessione al Db Sql
        Cnn.ConnectionString = "Data Source=" & IPServer & "\SQLEXPRESS,49156;Initial Catalog=" & NomeDB & ";" & _
                                      "Persist Security Info=True;User ID=" & NomeUtente & ";Password=" & NomePassword & ";"
        ' The shared connection Cnn stays open through all the server loaders below, which build
        ' their SqlCommands on it with one data reader open at a time; it is closed only at the
        ' end of this Sub.
        Cnn.Open()

        'Carica dati Storico dal Locale o dal Server
        If ForzaturaScaricoDatiCompleto = False Then
            'Carica lo Storico in Locale
            Carica_Storico_Locale()

            'carica lo Storico Dal Server
            Carica_Aggiornamento_Storico_Server()

            'Unisce lo Storico Locale e dal Server
            Unisce_Storici_Locale_e_Server()

            'carica ultimi records da sql
            Carica_Ultimi_Record_Sql()

            'Aggiorna Storico Stor Con UltimiRec
            Aggiorna_Storico_con_Ultimi_Record_da_Sql()
        End If

        ' The flag is tested twice rather than with Else, but none of the Subs called in the first
        ' block assign it, so only one block runs. A forced reload skips the local files and reads
        ' the whole window from the server into Stor.
        If ForzaturaScaricoDatiCompleto = True Then
            'carica lo Storico Dal Server Completo
            Carica_Storico_dal_Server()

            'carica ultimi records da sql
            Carica_Ultimi_Record_Sql()

            'Aggiorna Storico Stor Con UltimiRec
            Aggiorna_Storico_con_Ultimi_Record_da_Sql()
        End If

        'Salva in Locale gli Storici Completi
        Salva_Storici_in_Locale()

        'Chiudi Connessione SQL
        Cnn.Close()
    End Sub

    ''' <summary>
    ''' Full reload: for each pair it reads the newest server rows straight into Stor, newest at
    ''' slot QtMaxStor, and stops at the row dated as the QtaDatiStor(Tf)-th newest. Slots below the
    ''' stop point are not cleared here.
    ''' </summary>
    Public Sub Carica_Storico_dal_Server()
        Dim Sot, Tf As Integer
        Dim NomeTab As String = ""
        Dim SqlCmd As String = ""
        Dim ComandoSql As SqlCommand
        Dim DrSql As SqlDataReader
        Dim Mt As String = ""
        Dim Gg As String = ""
        Dim Ar As String = ""
        Dim Vet As Object
        Dim DtPar As Object
        Dim W As Integer
        Dim DtUltimoRec As String = ""
        Dim DtUltimoVal As String
        Dim OraMin As String
        Dim ComparaDtPrimoRec As String
        Dim DtUltimoOra As String = ""
        Dim DtUltimoMin As String = ""
        Dim AMP As String = ""
        Dim DtMinRec As String = ""
        Dim DtPrimoRec As String = ""
        Dim DtRicerca As String = ""

        ReDim StorSql(QtSot, QtTF, QtMaxStor, QtTpDatiSto)

        ' Each (Sot, Tf) pair reads its own table, walking the timeframes from the highest number
        ' down.
        For Tf = QtTF To 1 Step -1
            For Sot = 1 To QtSot

                'Recupera nome tabella Sql dello storico della Tf
                Select Case Tf
                    ' Tf 1 to 5 pick the table prefixes c1m_, c5m_, c15m_, c1h_ and c1d_, followed
                    ' by the underlying's name from NomeSotSQL; any other Tf leaves NomeTab as set
                    ' by the previous pass.
                    Case 1
                        NomeTab = "c1m_" & NomeSotSQL(Sot)
                    Case 2
                        NomeTab = "c5m_" & NomeSotSQL(Sot)
                    Case 3
                        NomeTab = "c15m_" & NomeSotSQL(Sot)
                    Case 4
                        NomeTab = "c1h_" & NomeSotSQL(Sot)
                    Case 5
                        NomeTab = "c1d_" & NomeSotSQL(Sot)
                End Select

                'recupera la data dell'ultimo record
                SqlCmd = "SELECT TOP 1 * FROM " & NomeTab & " ORDER BY DataOra DESC"
                ComandoSql = New SqlCommand(SqlCmd, Cnn)
                DrSql = ComandoSql.ExecuteReader()
                DrSql.Read()
                If DrSql.HasRows = True Then
                    DtUltimoRec = DrSql("DataOra")
                End If
                DrSql.Close()

                'recupera la data minima da caricare di storico
                SqlCmd = "SELECT DataOra FROM (SELECT DataOra, ROW_NUMBER() OVER (ORDER BY DataOra DESC) AS RowNum FROM " & NomeTab & ") AS Vista2 " & _
                        "WHERE (RowNum = @RowNum)"
                ComandoSql = New SqlCommand(SqlCmd, Cnn)
                ' ROW_NUMBER over DataOra descending numbers the newest row 1, so RowNum =
                ' QtaDatiStor(Tf) returns the oldest row of the window to keep; with 500 it is the
                ' 500th newest. With fewer rows HasRows is False and DtMinRec keeps its previous
                ' value.
                ComandoSql.Parameters.AddWithValue("@RowNum", QtaDatiStor(Tf))
                DrSql = ComandoSql.ExecuteReader()
                DrSql.Read()
                If DrSql.HasRows = True Then
                    DtMinRec = DrSql("DataOra")
                End If
                DrSql.Close()
                DtPrimoRec = DtMinRec
                DtPrimoRec = Replace(DtPrimoRec, ".", ":") 'Sostituisce il punto con i : per evitare problemi
                ' Under US settings the DataOra text is month-first and 12-hour, e.g. "3/5/2012
                ' 2:30:00 PM". This block rebuilds it day-first, 24-hour and zero-padded as
                ' "05/03/2012 14:30:00". 12 PM stays 12 and 12 AM becomes "00"; the hour string is
                ' compared and added to numerically.
                If ImpInternaz = "US" Then
                    Vet = Split(DtPrimoRec, " ")
                    DtPar = Split(Vet(0), "/")
                    Gg = DtPar(1)
                    Mt = DtPar(0)
                    Ar = DtPar(2)
                    If Len(Gg) = 1 Then Gg = "0" & Gg
                    If Len(Mt) = 1 Then Mt = "0" & Mt
                    DtPar = Split(Vet(1), ":")
                    DtUltimoOra = DtPar(0)
                    DtUltimoMin = DtPar(1)
                    AMP = Vet(2)
                    If AMP = "PM" And DtUltimoOra <> 12 Then DtUltimoOra = CType(DtUltimoOra, Double) + 12
                    If AMP = "AM" And DtUltimoOra = 12 Then DtUltimoOra = CType(DtUltimoOra, Double) - 12
                    If Len(DtUltimoOra) = 1 Then DtUltimoOra = "0" & DtUltimoOra
                    If Len(DtUltimoMin) = 1 Then DtUltimoMin = "0" & DtUltimoMin

                    DtRicerca = Gg & "/" & Mt & "/" & Ar & " " & DtUltimoOra & ":" & DtUltimoMin & ":" & "00"
                Else
                    ' Other settings pass the text through as produced, after the dot-to-colon
                    ' replacement.
                    DtRicerca = DtPrimoRec
                End If

                'Ricerca la data a partire dalla quale caricare lo storico dal Server Sql
                SqlCmd = "SELECT * FROM " & NomeTab & " WHERE DataOra >= @DataOra ORDER BY DataOra DESC"
                ComandoSql = New SqlCommand(SqlCmd, Cnn)
                ' The key is sent as text, so the server converts it when comparing with DataOra.
                ' The result is the window from that row up to the newest, newest first.
                ComandoSql.Parameters.AddWithValue("@DataOra", DtRicerca)
                DrSql = ComandoSql.ExecuteReader()

                'Carica dati storico da Sql
                FLogin.LblAvanzAvvio.Text = "Aggiorna Storico da Server " & NomeSot(Sot) & " Timeframe " & NomeTF(Tf)
                ' Each table advances the login progress bar by 2. The value reaches the control
                ' only while it is within the bar's Maximum, while ProgBarrLoginValue itself keeps
                ' growing.
                ProgBarrLoginValue = ProgBarrLoginValue + 2 'segna un punto di avanzamento nella barra di Caricamento
                If ProgBarrLoginValue <= FLogin.ProgressBar1.Maximum Then FLogin.ProgressBar1.Value = ProgBarrLoginValue
                Ritardo(200)
                DtUltimoVal = ""
                OraMin = ""
                ComparaDtPrimoRec = ""
                ' Rows arrive newest first and are written from slot QtMaxStor downward, so Stor
                ' ends up ordered oldest to newest. The loop stops once the row dated DtPrimoRec
                ' is stored; if it never matches, W ends at 0.
                For W = QtMaxStor To 1 Step -1
                    DrSql.Read()
                    If IsDBNull(DrSql("DataOra")) = False Then
                        ComparaDtPrimoRec = Replace(Trim(DrSql("DataOra")), ".", ":") 'Controlla e sostituisce il punto con i : per evitare problemi
                        If ImpInternaz = "US" Then
                            DtUltimoVal = Trim(DrSql("DataOra")).Substring(0, 10) 'prende i primi 10 caratteri (dtUltimoValore = 10)  "02/11/2012"
                            ' Hour and minute are joined as "14:30", parsed by CDate and turned
                            ' back into text, which under US settings gives a 12-hour form like
                            ' "2:30:00 PM". Salva_Storici_in_Locale turns that back into "14:30".
                            OraMin = CStr(CDate(Hour(Trim(DrSql("DataOra"))) & ":" & Minute(Trim(DrSql("DataOra"))))) 'recupera ora e min
                        Else
                            ' Non-US settings keep "dd/MM/", the two-digit year and "HH:mm". E.g.
                            ' "05/03/2012 14.30.00" gives "05/03/12" and "14:30". The date relies on
                            ' the zero-padded form; the time comes from the value, as a row at midnight
                            ' reads as the date alone.
                            DtUltimoVal = Trim(DrSql("DataOra")).Substring(0, 6) & Trim(DrSql("DataOra")).Substring(8, 2) 'prende i primi 6 caratteri e le ultime 2 cifre dell'anno
                            OraMin = Replace(Format(DrSql("DataOra"), "HH:mm"), ".", ":") 'ora e minuti (a mezzanotte il testo della data non ha l'ora)
                        End If
                    End If

                    ' A DBNull field leaves the slot unchanged, so a null date or time keeps
                    ' whatever Stor already held there.
                    If IsDBNull(DrSql("DataOra")) = False Then Stor(Sot, Tf, W, 1) = DtUltimoVal
                    If IsDBNull(DrSql("DataOra")) = False Then Stor(Sot, Tf, W, 2) = OraMin
                    If ImpInternaz = "US" Then
                        ' Under US settings, commas in the close text become dots; other settings
                        ' keep the text as read.
                        If IsDBNull(DrSql("Chiusura")) = False Then Stor(Sot, Tf, W, 3) = Replace(Trim(DrSql("Chiusura")), ",", ".")
                    Else
                        If IsDBNull(DrSql("Chiusura")) = False Then Stor(Sot, Tf, W, 3) = Trim(DrSql("Chiusura"))
                    End If
                    If IsDBNull(DrSql("Volume")) = False Then Stor(Sot, Tf, W, 4) = Trim(DrSql("Volume"))

                    ' Both sides go through CDate, so the boundary is matched by value, and
                    ' differences in padding or separators don't stop the loop.
                    If CDate(ComparaDtPrimoRec) = CDate(DtPrimoRec) Then
                        Exit For
                    End If
                Next
                DrSql.Close()
            Next
        Next

    End Sub

    ''' <summary>
    ''' Reads each S{Sot}_{Tf}.txt file in Archivi into StorLoc, putting line k into slot k+1. A
    ''' missing file leaves that pair empty, because StorLoc is freshly resized. Lines are expected
    ''' in the index;date;time;close;volume form written by Salva_Storici_in_Locale, with at least
    ''' QtMaxStor lines per file.
    ''' </summary>
    Public Sub Carica_Storico_Locale()

        'Carica lo Storico dei Files in Locale se esiste----------------------
        ReDim StorLoc(QtSot, QtTF, QtMaxStor, QtTpDatiSto)
        Dim Sot, Tf As Integer
        Dim GiornoStr As String = ""
        Dim MeseStr As String = ""
        Dim AnnoStr As String = ""
        Dim Str() As String
        Dim StrArch As String
        Dim FileStorLoc As FileStream
        Dim LeggiFileStorLoc As StreamReader
        Dim Index As Integer
        Dim Vet As Object

        For Sot = 1 To QtSot
            For Tf = 1 To QtTF
                StrArch = Archivi & "S" & Sot & "_" & Tf & ".txt"
                If File.Exists(StrArch) Then
                    FileStorLoc = New FileStream(StrArch, FileMode.Open, FileAccess.Read)
                    LeggiFileStorLoc = New StreamReader(FileStorLoc)
                    For Index = 0 To QtMaxStor - 1
                        ' Text after the first "|" is dropped. Field 0, the written index, is
                        ' ignored because the slot comes from the line position.
                        Str = LeggiFileStorLoc.ReadLine.Split("|"c)
                        Vet = Split(Str(0), ";")
                        StorLoc(Sot, Tf, Index + 1, 1) = Trim(Vet(1))
                        StorLoc(Sot, Tf, Index + 1, 2) = Trim(Vet(2))
                        If ImpInternaz = "US" Then
                            ' Files hold day-first dates with a two-digit year. Under US settings
                            ' they are rebuilt month-first with "20" prepended, e.g. "05/03/12"
                            ' becomes "03/05/2012", and the Substring positions assume that padded
                            ' form. The time goes through CDate and back to text, so "14:30"
                            ' becomes e.g. "2:30:00 PM".
                            If StorLoc(Sot, Tf, Index + 1, 1) <> "" And StorLoc(Sot, Tf, Index + 1, 2) <> "" Then
                                GiornoStr = StorLoc(Sot, Tf, Index + 1, 1).Substring(0, 2)
                                MeseStr = StorLoc(Sot, Tf, Index + 1, 1).Substring(3, 2)
                                AnnoStr = "20" & StorLoc(Sot, Tf, Index + 1, 1).Substring(6, 2)
                                StorLoc(Sot, Tf, Index + 1, 1) = MeseStr & "/" & GiornoStr & "/" & AnnoStr
                                StorLoc(Sot, Tf, Index + 1, 2) = CDate(StorLoc(Sot, Tf, Index + 1, 2))
                            End If
                        End If
                        ' Close and volume stay as text here; the merge converts the close with
                        ' Val.
                        StorLoc(Sot, Tf, Index + 1, 3) = Trim(Vet(3))
                        StorLoc(Sot, Tf, Index + 1, 4) = Trim(Vet(4))
                    Next

                    LeggiFileStorLoc.Close()
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Offline counterpart of Carica_Storico_Locale that loads the same files directly into Stor
    ''' and advances the login progress bar per pair. An error in one pair is caught, a warning is
    ''' shown and the loop moves on, leaving the slots read so far in place.
    ''' </summary>
    Public Sub Carica_Storico_Offline()
        Dim AppoSt As String
        Dim Str() As String
        Dim Vet As Object

        'Carica lo Storico dei Files in Locale se esiste------------------------------------------------ 

        Dim Sot, Tf As Integer
        Dim GiornoStr As String = ""
        Dim MeseStr As String = ""
        Dim AnnoStr As String = ""
        Dim StrArch As String
        Dim FileStorLoc As FileStream
        Dim LeggiFileStorLoc As StreamReader
        Dim Index As Integer

        For Sot = 1 To QtSot
            For Tf = 1 To QtTF
                Try
                    FLogin.LblAvanzAvvio.Text = "Caricamento Storico " & NomeSot(Sot) & " Timeframe " & NomeTF(Tf)
                    ProgBarrLoginValue = ProgBarrLoginValue + 2 'segna un punto di avanzamento nella barra di Caricamento
                    If ProgBarrLoginValue <= FLogin.ProgressBar1.Maximum Then FLogin.ProgressBar1.Value = ProgBarrLoginValue
                    Ritardo(100)
                    StrArch = Archivi & "S" & Sot & "_" & Tf & ".txt"
                    If File.Exists(StrArch) Then
                        FileStorLoc = New FileStream(StrArch, FileMode.Open, FileAccess.Read)
                        LeggiFileStorLoc = New StreamReader(FileStorLoc)
                        For Index = 0 To QtMaxStor - 1
                            Str = LeggiFileStorLoc.ReadLine.Split("|"c)
                            Vet = Split(Str(0), ";")
                            If ImpInternaz = "US" Then
                                ' Under US settings a non-empty date is split on "/" with the
                                ' first part taken as the day, padded and rebuilt month-first,
                                ' keeping the year as in the file, so "5/3/12" becomes "03/05/12".
                                If Trim(Vet(1)) <> "" Then
                                    AppoSt = Vet(1)
                                    Str = Split(AppoSt, "/")
                                    GiornoStr = Str(0)
                                    MeseStr = Str(1)
                                    AnnoStr = Str(2)
                                    If Len(GiornoStr) = 1 Then GiornoStr = "0" & GiornoStr
                                    If Len(MeseStr) = 1 Then MeseStr = "0" & MeseStr
                                    Stor(Sot, Tf, Index + 1, 1) = MeseStr & "/" & GiornoStr & "/" & AnnoStr
                                Else
                                    Stor(Sot, Tf, Index + 1, 1) = Trim(Vet(1))
                                End If
                            Else
                                Stor(Sot, Tf, Index + 1, 1) = Trim(Vet(1))
                            End If
                            Stor(Sot, Tf, Index + 1, 2) = Trim(Vet(2))
                            ' The close is stored as a number via Val after comma-to-dot, so
                            ' "1,25" gives 1.25. Val returns 0 for empty text and stops at the
                            ' first character it can't read.
                            Stor(Sot, Tf, Index + 1, 3) = Val(Replace(Trim(Vet(3)), ",", "."))
                            Stor(Sot, Tf, Index + 1, 4) = Trim(Vet(4))
                        Next

                        LeggiFileStorLoc.Close()
                    End If
                Catch ex As Exception
                    If FileStorLoc IsNot Nothing Then FileStorLoc.Close()
                    System.Windows.Forms.MessageBox.Show("Errore nel Caricamento in Locale degli Storici, Potrebbero Essere Corrotti." & vbCrLf & vbCrLf & _
                                                         "Potrebbero Verificarsi dei Crash di Funzionamento di Cycles" & vbCrLf & _
                                                         "Si Consiglia di Connettersi Online per Scaricare e Ricostruire gli Storici")
                End Try
            Next
        Next
    End Sub

    ''' <summary>
    ''' Incremental fetch. For each pair it picks the server row to start from (DtDaCaricare) by
    ''' comparing the newest local row with two boundaries: the QtaDatiStor(Tf)-th newest server row
    ''' (DtPrimoRec) and the QtMinDatiSql(Tf)-th newest (DtMinRec). It then reads from that row up
    ''' to the newest into StorSql and leaves in slot (0, 0) of both scratch arrays the indices the
    ''' merge needs.
    ''' </summary>
    Public Sub Carica_Aggiornamento_Storico_Server()
        Dim Sot, Tf As Integer
        Dim NomeTab As String = ""
        Dim SqlCmd As String = ""
        Dim ComandoSql As SqlCommand
        Dim DrSql As SqlDataReader
        Dim Mt As String = ""
        Dim Gg As String = ""
        Dim Ar As String = ""
        Dim Vet As Object
        Dim DtPar As Object
        Dim Qt, K, W As Integer
        Dim EsistDtPrimoGiPar As Boolean = False
        Dim IndDtPrimoGiPar As Integer = 0
        Dim DtUltimoRec As String = ""
        Dim DtUltimoLoc As String = ""
        Dim DtUltimoVal As String
        Dim OraMin As String
        Dim ComparaDtPrimoRec As String
        Dim DtUltimoOra As String = ""
        Dim DtUltimoMin As String = ""
        Dim AMP As String = ""
        Dim DtUltimoDataOra As String = ""
        Dim DtMinRec As String = ""
        Dim DtPrimoRec As String = ""
        Dim DtDaCaricare As String = ""
        Dim DtRicerca As String = ""
        Dim CtrlDataVuota As String = ""

        ReDim StorSql(QtSot, QtTF, QtMaxStor, QtTpDatiSto)

        For Tf = QtTF To 1 Step -1
            For Sot = 1 To QtSot

                'Recupera nome tabella Sql dello storico della Tf
                Select Case Tf
                    Case 1
                        NomeTab = "c1m_" & NomeSotSQL(Sot)
                    Case 2
                        NomeTab = "c5m_" & NomeSotSQL(Sot)
                    Case 3
                        NomeTab = "c15m_" & NomeSotSQL(Sot)
                    Case 4
                        NomeTab = "c1h_" & NomeSotSQL(Sot)
                    Case 5
                        NomeTab = "c1d_" & NomeSotSQL(Sot)
                End Select


                'Aggiorna storico locale con dati da Sql------------------------------------------------
                EsistDtPrimoGiPar = False
                ' Reset for each pair so that a match found for one table is not carried over to
                ' the next.
                IndDtPrimoGiPar = 0
                CtrlDataVuota = ""
                ' Only the incremental path looks at local data, and it uses the newest local slot
                ' only when both its date and time are filled.
                If ForzaturaScaricoDatiCompleto = False Then
                    'Verifica e recupera la data dell'ultimo record locale
                    If StorLoc(Sot, Tf, QtMaxStor, 1) <> "" And StorLoc(Sot, Tf, QtMaxStor, 2) <> "" Then
                        ' Joining the two CDate values gives date text plus time text, e.g.
                        ' "3/5/2012 2:30:00 PM" under US settings, which the rebuild below turns
                        ' into "05/03/2012 14:30:00".
                        DtUltimoLoc = CDate(StorLoc(Sot, Tf, QtMaxStor, 1)) & " " & CDate(StorLoc(Sot, Tf, QtMaxStor, 2))
                        If ImpInternaz = "US" Then
                            Vet = Split(DtUltimoLoc, " ")
                            DtPar = Split(Vet(0), "/")
                            Gg = DtPar(1)
                            Mt = DtPar(0)
                            Ar = DtPar(2)
                            If Len(Gg) = 1 Then Gg = "0" & Gg
                            If Len(Mt) = 1 Then Mt = "0" & Mt
                            DtPar = Split(Vet(1), ":")
                            DtUltimoOra = DtPar(0)
                            DtUltimoMin = DtPar(1)
                            AMP = Vet(2)
                            If AMP = "PM" And DtUltimoOra <> 12 Then DtUltimoOra = CType(DtUltimoOra, Double) + 12
                            If AMP = "AM" And DtUltimoOra = 12 Then DtUltimoOra = CType(DtUltimoOra, Double) - 12
                            If Len(DtUltimoOra) = 1 Then DtUltimoOra = "0" & DtUltimoOra
                            If Len(DtUltimoMin) = 1 Then DtUltimoMin = "0" & DtUltimoMin
                            CtrlDataVuota = Gg & "/" & Mt & "/" & Ar & " " & DtUltimoOra & ":" & DtUltimoMin & ":" & "00"
                        Else
                            ' DtUltimoLoc is not reset per pair, but it is read further down only
                            ' when EsistDtPrimoGiPar was set from this pair's CtrlDataVuota.
                            CtrlDataVuota = DtUltimoLoc
                        End If
                    End If
                End If

                'recupera la data dell'ultimo record
                SqlCmd = "SELECT TOP 1 * FROM " & NomeTab & " ORDER BY DataOra DESC"
                ComandoSql = New SqlCommand(SqlCmd, Cnn)
                DrSql = ComandoSql.ExecuteReader()
                DrSql.Read()
                If DrSql.HasRows = True Then
                    DtUltimoRec = DrSql("DataOra")
                End If
                DrSql.Close()

                'recupera la data dell'ultimo record secondo i QtaDatiStor
                SqlCmd = "SELECT DataOra FROM (SELECT DataOra, ROW_NUMBER() OVER (ORDER BY DataOra DESC) AS RowNum FROM " & NomeTab & ") AS Vista2 " & _
                        "WHERE (RowNum = @RowNum)"
                ComandoSql = New SqlCommand(SqlCmd, Cnn)
                ' DtPrimoRec is the oldest row of the window to keep; DtMinRec below is row
                ' QtMinDatiSql(Tf) from the newest. Each keeps its previous value when the table
                ' is too short.
                ComandoSql.Parameters.AddWithValue("@RowNum", QtaDatiStor(Tf))
                DrSql = ComandoSql.ExecuteReader()
                DrSql.Read()
                If DrSql.HasRows = True Then
                    DtPrimoRec = DrSql("DataOra")
                End If
                DrSql.Close()

                'recupera la data minima da caricare di storico
                SqlCmd = "SELECT DataOra FROM (SELECT DataOra, ROW_NUMBER() OVER (ORDER BY DataOra DESC) AS RowNum FROM " & NomeTab & ") AS Vista2 " & _
                        "WHERE (RowNum = @RowNum)"
                ComandoSql = New SqlCommand(SqlCmd, Cnn)
                ComandoSql.Parameters.AddWithValue("@RowNum", QtMinDatiSql(Tf))
                DrSql = ComandoSql.ExecuteReader()
                DrSql.Read()
                If DrSql.HasRows = True Then
                    DtMinRec = DrSql("DataOra")
                End If
                DrSql.Close()

                'Verifica se la data dell'ultimo record locale esiste sul Server
                If CtrlDataVuota <> "" And Len(CtrlDataVuota) = 19 Then
                    CtrlDataVuota = Replace(CtrlDataVuota, ".", ":") 'Controlla e sostituisce il punto con i : per evitare problemi
                    SqlCmd = "SELECT * FROM " & NomeTab & " WHERE DataOra=@DataOra "
                    ComandoSql = New SqlCommand(SqlCmd, Cnn)
                    ComandoSql.Parameters.AddWithValue("@DataOra", CtrlDataVuota)
                    DrSql = ComandoSql.ExecuteReader()

                    DrSql.Read()
                    If DrSql.HasRows = True Then
                        EsistDtPrimoGiPar = True
                    End If
                    DrSql.Close()
                End If
                ' If the local newest row exists on the server and is newer than DtPrimoRec, the
                ' download starts at that local row when it is older than DtMinRec, or at DtMinRec
                ' when the local window holds a row equal to it. Every other case downloads the
                ' whole window from DtPrimoRec.
                If ForzaturaScaricoDatiCompleto = False Then
                    If EsistDtPrimoGiPar = True Then
                        If CDate(DtUltimoLoc) > CDate(DtPrimoRec) Then
                            ' Starting from DtUltimoLoc leaves IndDtPrimoGiPar at 0. The merge
                            ' then takes the branch that copies local slots from QtMaxStor - 1
                            ' downward, just below the server copy of that same row.
                            If CDate(DtUltimoLoc) < CDate(DtMinRec) Then
                                'Da storico Locale
                                DtDaCaricare = DtUltimoLoc
                            Else
                                ' Searches local slots QtMaxStor down to QtMaxStor -
                                ' QtaDatiStor(Tf) + 1 (1000 down to 501 for 1000 and 500) for the
                                ' row equal to DtMinRec; that slot becomes the splice point for
                                ' the older local rows.
                                Qt = QtMaxStor - QtaDatiStor(Tf) + 1
                                For K = QtMaxStor To Qt Step -1
                                    DtUltimoDataOra = CDate(StorLoc(Sot, Tf, K, 1)) & " " & StorLoc(Sot, Tf, K, 2)
                                    If CDate(DtMinRec) = CDate(DtUltimoDataOra) Then
                                        IndDtPrimoGiPar = K
                                        Exit For
                                    End If
                                Next
                                If IndDtPrimoGiPar > 0 Then
                                    DtDaCaricare = DtMinRec 'Da Sql
                                Else
                                    DtDaCaricare = DtPrimoRec
                                End If
                            End If
                        Else
                            DtDaCaricare = DtPrimoRec
                        End If
                    Else
                        DtDaCaricare = DtPrimoRec
                    End If
                End If
                ' A forced reload always starts at DtPrimoRec, whatever was decided above.
                If ForzaturaScaricoDatiCompleto = True Then DtDaCaricare = DtPrimoRec


                ' Same US rebuild as for the other keys: month-first 12-hour text becomes
                ' day-first 24-hour with the seconds set to 00.
                DtDaCaricare = Replace(DtDaCaricare, ".", ":") 'Sostituisce il punto con i : per evitare problemi
                If ImpInternaz = "US" Then
                    Vet = Split(DtDaCaricare, " ")
                    DtPar = Split(Vet(0), "/")
                    Gg = DtPar(1)
                    Mt = DtPar(0)
                    Ar = DtPar(2)
                    If Len(Gg) = 1 Then Gg = "0" & Gg
                    If Len(Mt) = 1 Then Mt = "0" & Mt
                    DtPar = Split(Vet(1), ":")
                    DtUltimoOra = DtPar(0)
                    DtUltimoMin = DtPar(1)
                    AMP = Vet(2)
                    If AMP = "PM" And DtUltimoOra <> 12 Then DtUltimoOra = CType(DtUltimoOra, Double) + 12
                    If AMP = "AM" And DtUltimoOra = 12 Then DtUltimoOra = CType(DtUltimoOra, Double) - 12
                    If Len(DtUltimoOra) = 1 Then DtUltimoOra = "0" & DtUltimoOra
                    If Len(DtUltimoMin) = 1 Then DtUltimoMin = "0" & DtUltimoMin

                    DtRicerca = Gg & "/" & Mt & "/" & Ar & " " & DtUltimoOra & ":" & DtUltimoMin & ":" & "00"
                Else
                    DtRicerca = DtDaCaricare
                End If

                'Ricerca la data a partire dalla quale caricare lo storico dal Server Sql
                SqlCmd = "SELECT * FROM " & NomeTab & " WHERE DataOra >= @DataOra ORDER BY DataOra DESC"
                ComandoSql = New SqlCommand(SqlCmd, Cnn)
                ComandoSql.Parameters.AddWithValue("@DataOra", DtRicerca)
                DrSql = ComandoSql.ExecuteReader()

                'Carica dati storico da Sql
                FLogin.LblAvanzAvvio.Text = "Aggiorna Storico da Server " & NomeSot(Sot) & " Timeframe " & NomeTF(Tf)
                ProgBarrLoginValue = ProgBarrLoginValue + 2 'segna un punto di avanzamento nella barra di Caricamento
                If ProgBarrLoginValue <= FLogin.ProgressBar1.Maximum Then FLogin.ProgressBar1.Value = ProgBarrLoginValue
                Ritardo(200)
                DtUltimoVal = ""
                OraMin = ""
                ComparaDtPrimoRec = ""
                ' Fills StorSql from slot QtMaxStor downward until the row equal to DtDaCaricare.
                ' With QtMaxStor = 1000 and five rows from that row to the newest, the loop exits
                ' with W = 996.
                For W = QtMaxStor To 1 Step -1
                    DrSql.Read()
                    If IsDBNull(DrSql("DataOra")) = False Then
                        ComparaDtPrimoRec = Replace(Trim(DrSql("DataOra")), ".", ":") 'Controlla e sostituisce il punto con i : per evitare problemi
                        If ImpInternaz = "US" Then
                            DtUltimoVal = Trim(DrSql("DataOra")).Substring(0, 10) 'prende i primi 10 caratteri (dtUltimoValore = 10)  "02/11/2012"
                            OraMin = CStr(CDate(Hour(Trim(DrSql("DataOra"))) & ":" & Minute(Trim(DrSql("DataOra"))))) 'recupera ora e min
                        Else
                            DtUltimoVal = Trim(DrSql("DataOra")).Substring(0, 6) & Trim(DrSql("DataOra")).Substring(8, 2) 'prende i primi 6 caratteri e le ultime 2 cifre dell'anno
                            OraMin = Replace(Format(DrSql("DataOra"), "HH:mm"), ".", ":") 'ora e minuti (a mezzanotte il testo della data non ha l'ora)
                        End If
                    End If

                    If IsDBNull(DrSql("DataOra")) = False Then StorSql(Sot, Tf, W, 1) = DtUltimoVal
                    If IsDBNull(DrSql("DataOra")) = False Then StorSql(Sot, Tf, W, 2) = OraMin
                    If ImpInternaz = "US" Then
                        If IsDBNull(DrSql("Chiusura")) = False Then StorSql(Sot, Tf, W, 3) = Replace(Trim(DrSql("Chiusura")), ",", ".")
                    Else
                        If IsDBNull(DrSql("Chiusura")) = False Then StorSql(Sot, Tf, W, 3) = Trim(DrSql("Chiusura"))
                    End If
                    If IsDBNull(DrSql("Volume")) = False Then StorSql(Sot, Tf, W, 4) = Trim(DrSql("Volume"))

                    ' The boundary row is stored before this check, so it is part of StorSql.
                    If CDate(ComparaDtPrimoRec) = CDate(DtDaCaricare) Then
                        Exit For
                    End If
                Next
                DrSql.Close()
                ' W is the lowest filled slot, or 0 if the boundary never matched; the merge
                ' copies StorSql from QtMaxStor down to this slot.
                StorSql(Sot, Tf, 0, 0) = W 'Memorizza l'index della data all'interno dello StorSql
                ' Stays 0 unless the DtMinRec row was found in the local window.
                StorLoc(Sot, Tf, 0, 0) = IndDtPrimoGiPar 'Memorizza l'index della data all'interno dello StorLoc
            Next
        Next

    End Sub

    ''' <summary>
    ''' Builds Stor for each pair: the fresh server rows go to their own slots, then older local
    ''' rows fill the slots just below them, so that together they cover the QtaDatiStor(Tf) slots
    ''' ending at QtMaxStor. Both scratch arrays are emptied at the end, so this must follow both
    ''' loaders on every run.
    ''' </summary>
    Public Sub Unisce_Storici_Locale_e_Server()
        Dim Sot, Tf, Index, IndExit, IndxBlLoc As Integer
        Dim ValDifMaxSql As Double

        For Sot = 1 To QtSot
            For Tf = 1 To QtTF
                'carica e aggiorna Gli Storici Locali
                IndExit = StorSql(Sot, Tf, 0, 0)
                For Index = QtMaxStor To IndExit Step -1
                    Stor(Sot, Tf, Index, 1) = StorSql(Sot, Tf, Index, 1)
                    Stor(Sot, Tf, Index, 2) = StorSql(Sot, Tf, Index, 2)
                    Stor(Sot, Tf, Index, 3) = Val(Replace(StorSql(Sot, Tf, Index, 3), ",", "."))
                    Stor(Sot, Tf, Index, 4) = StorSql(Sot, Tf, Index, 4)
                Next
                ' A marker of 0 means no local row matched DtMinRec. Either the download started
                ' at the newest local row, or the whole window came from the server.
                If StorLoc(Sot, Tf, 0, 0) = 0 Then 'Non c'è Storico in Locale e riempie solo dati da Sql 
                    ' E.g. QtMaxStor = 1000, QtaDatiStor = 500 and exit slot 996: IndExit = 999 -
                    ' 500 + 4 + 2 = 505, so local slots 999..505 (495 rows) go to Stor 995..501
                    ' beside the five server rows. After a full-window download the exit slot is
                    ' 501, IndExit is 1000 and nothing is copied.
                    IndExit = QtMaxStor - 1 - QtaDatiStor(Tf) + (QtMaxStor - StorSql(Sot, Tf, 0, 0)) + 2
                    Index = StorSql(Sot, Tf, 0, 0)
                    For IndxBlLoc = QtMaxStor - 1 To IndExit Step -1
                        Index = Index - 1
                        Stor(Sot, Tf, Index, 1) = StorLoc(Sot, Tf, IndxBlLoc, 1)
                        Stor(Sot, Tf, Index, 2) = StorLoc(Sot, Tf, IndxBlLoc, 2)
                        Stor(Sot, Tf, Index, 3) = Val(Replace(StorLoc(Sot, Tf, IndxBlLoc, 3), ",", "."))
                        Stor(Sot, Tf, Index, 4) = StorLoc(Sot, Tf, IndxBlLoc, 4)
                    Next
                Else 'ci sono dati storici in Locale
                    ' ValDifMaxSql counts the server rows, and the local rows below the matched
                    ' slot fill the rest. E.g. QtMaxStor = 1000, QtaDatiStor = 500, exit slot 951
                    ' (50 server rows) and matched slot 990: IndExit = 990 - 450 = 540, so local
                    ' 989..540 fill Stor 950..501. The matched slot is skipped because the server
                    ' already supplied that row.
                    Index = StorSql(Sot, Tf, 0, 0)
                    ValDifMaxSql = QtMaxStor - StorSql(Sot, Tf, 0, 0) + 1
                    IndExit = StorLoc(Sot, Tf, 0, 0) - (QtaDatiStor(Tf) - ValDifMaxSql)
                    For IndxBlLoc = StorLoc(Sot, Tf, 0, 0) - 1 To IndExit Step -1
                        Index = Index - 1
                        Stor(Sot, Tf, Index, 1) = StorLoc(Sot, Tf, IndxBlLoc, 1)
                        Stor(Sot, Tf, Index, 2) = StorLoc(Sot, Tf, IndxBlLoc, 2)
                        Stor(Sot, Tf, Index, 3) = Val(Replace(StorLoc(Sot, Tf, IndxBlLoc, 3), ",", "."))
                        Stor(Sot, Tf, Index, 4) = StorLoc(Sot, Tf, IndxBlLoc, 4)
                    Next

                End If
            Next
        Next

        'Azzera storici temporanei
        ReDim StorLoc(0, 0, 0, 0)
        ' Shrinking both arrays also drops the (0, 0) markers, so another merge needs both loaders
        ' to run again first.
        ReDim StorSql(0, 0, 0, 0)

    End Sub

#End Region

#Region "Salva in Locale Storici dopo aver scaricato da Sql"
    ''' <summary>
    ''' Rewrites each S{Sot}_{Tf}.txt file in Archivi from Stor, one index;date;time;close;volume
    ''' line per slot from 1 to QtMaxStor, in the form the two loaders read back. StreamWriter(path)
    ''' replaces any existing content. A failure on one file is reported and the loop moves on to
    ''' the next pair.
    ''' </summary>
    Public Sub Salva_Storici_in_Locale()
        '--------------------------------------------------------------------------
        'Salva in Locale gli storici dopo aver scaricato da Sql
        Dim Vet As Object
        Dim Sot, Tf As Integer
        Dim Gg As String = ""
        Dim Mt As String = ""
        Dim Ar As String = ""
        Dim Ora As String = ""
        Dim MinSec As String = ""
        Dim AMP As String = ""
        Dim StrArch As String
        Dim DataRiga, OraRiga As String
        Dim Ch As String
        Dim Vl As String
        Dim Str() As Object
        Dim File As StreamWriter
        Dim Index As Integer

        For Sot = 1 To QtSot
            For Tf = 1 To QtTF

                Try
                    StrArch = Archivi & "S" & Sot & "_" & Tf & ".txt"
                    File = New StreamWriter(StrArch)
                    For Index = 1 To QtMaxStor
                        ' Under US settings a date like "03/05/2012" is written as "05/03/12". A
                        ' time like "2:30:00 PM" becomes "14:30": only the part before the first
                        ' space is split on ":", so the seconds are dropped.
                        If ImpInternaz = "US" Then
                            If Stor(Sot, Tf, Index, 1) <> "" And Stor(Sot, Tf, Index, 2) <> "" Then
                                Vet = Split(Trim(Stor(Sot, Tf, Index, 1)), " ")
                                Str = Split(Vet(0), "/")
                                Gg = Str(1)
                                Mt = Str(0)
                                Ar = Str(2)
                                If Len(Gg) = 1 Then Gg = "0" & Gg
                                If Len(Mt) = 1 Then Mt = "0" & Mt

                                Vet = Split(Trim(Stor(Sot, Tf, Index, 2)), " ")
                                Str = Split(Vet(0), ":")
                                Ora = Str(0)
                                MinSec = Str(1)
                                AMP = Vet(UBound(Vet)) 'un orario senza AM/PM (dagli ultimi record) resta com'e'
                                If AMP = "PM" And Ora <> 12 Then Ora = CType(Ora, Double) + 12
                                If AMP = "AM" And Ora = 12 Then Ora = CType(Ora, Double) - 12
                                If Len(Ora) = 1 Then Ora = "0" & Ora
                                If Len(MinSec) = 1 Then MinSec = "0" & MinSec

                                DataRiga = Gg & "/" & Mt & "/" & Right(Ar, 2)
                                OraRiga = Ora & ":" & MinSec
                            Else
                                ' An empty date or time, like every row under non-US settings, is
                                ' written as the trimmed stored text.
                                DataRiga = Trim(Stor(Sot, Tf, Index, 1))
                                OraRiga = Trim(Stor(Sot, Tf, Index, 2))
                            End If
                        Else
                            DataRiga = Trim(Stor(Sot, Tf, Index, 1))
                            OraRiga = Trim(Stor(Sot, Tf, Index, 2))
                        End If
                        ' Commas in the close become dots, so the file keeps a dot separator
                        ' whatever text Stor holds.
                        Ch = Trim(Replace(Stor(Sot, Tf, Index, 3), ",", "."))
                        Vl = Trim(Stor(Sot, Tf, Index, 4))
                        ' The leading index is written for reference only; both loaders take the
                        ' slot from the line position.
                        File.WriteLine(Index & ";" & DataRiga & ";" & OraRiga & ";" & Ch & ";" & Vl)
                    Next
                    File.Close()
                Catch ex As Exception
                    If File IsNot Nothing Then File.Close()
                    System.Windows.Forms.MessageBox.Show("Errore salva storico txt, sott " & Sot & " Tf " & Tf)
                End Try
            Next
        Next
    End Sub
#End Region

#Region "Carica Ultimi Records da Sql"
    ''' <summary>
    ''' Reads UltimeChiusure into UltimiRec(Sot, Tf, field), one row per underlying in reading
    ''' order: the first row goes to Sot 1, the second to Sot 2, and so on. Columns TF1m, TF5m,
    ''' TF15m, TF1h and TF1d map to Tf 1 to 5, each holding date;time;close;volume text. A null
    ''' column leaves its UltimiRec entry as it was.
    ''' </summary>
    Public Sub Carica_Ultimi_Record_Sql()
        'Carica gli Ultimi records di ogni sottostante per aggiornare gli Storici se ci sono state variazioni rispetto 
        'alla data di chiusura dell'ultimo record dello Storico.
        Dim Sot As Integer
        Dim NomeTab As String = ""
        Dim SqlCmd As String = ""
        Dim ComandoSql As SqlCommand
        Dim DrSql As SqlDataReader
        Dim Mt As String = ""
        Dim Gg As String = ""
        Dim Ar As String = ""
        Dim VetDt() As Object
        Dim Vet() As Object

        ' BloccoAltreIstanzeSql is raised for the whole read and lowered after the reader closes;
        ' Ritardo(500) waits before the query starts.
        BloccoAltreIstanzeSql = True
        Ritardo(500)

        'Carica gli Ultimirec da Sql
        NomeTab = "UltimeChiusure"
        SqlCmd = "SELECT * FROM " & NomeTab
        ComandoSql = New SqlCommand(SqlCmd, Cnn)
        DrSql = ComandoSql.ExecuteReader()
        ' Read is called once per Sot without checking its result, so the table must return at
        ' least QtSot rows.
        For Sot = 1 To QtSot
            DrSql.Read()
            If IsDBNull(DrSql("TF1m")) = False Then
                Vet = Split(DrSql("TF1m"), ";")
                ' Under US settings a month-first date is rebuilt day-first with padding and the
                ' year kept. E.g. "3/5/2012;14:30;1,25;100" gives "05/03/2012" and close "1.25".
                ' Other settings keep date and close as stored, and time and volume are copied
                ' unchanged either way.
                If ImpInternaz = "US" Then
                    VetDt = Split(Vet(0), "/")
                    Mt = VetDt(0)
                    Gg = VetDt(1)
                    Ar = VetDt(2)
                    If Len(Mt) = 1 Then Mt = "0" & Mt
                    If Len(Gg) = 1 Then Gg = "0" & Gg
                    UltimiRec(Sot, 1, 1) = Gg & "/" & Mt & "/" & Ar
                    UltimiRec(Sot, 1, 3) = Replace(Vet(2), ",", ".") 'Chiusura
                Else
                    UltimiRec(Sot, 1, 1) = Vet(0) 'Data
                    UltimiRec(Sot, 1, 3) = Vet(2) 'Chiusura
                End If
                UltimiRec(Sot, 1, 2) = Vet(1) 'Ora
                UltimiRec(Sot, 1, 4) = Vet(3) 'Volume
            End If

            ' The TF5m, TF15m, TF1h and TF1d blocks repeat the TF1m parsing and store under Tf 2,
            ' 3, 4 and 5.
            If IsDBNull(DrSql("TF5m")) = False Then
                Vet = Split(DrSql("TF5m"), ";")
                If ImpInternaz = "US" Then
                    VetDt = Split(Vet(0), "/")
                    Mt = VetDt(0)
                    Gg = VetDt(1)
                    Ar = VetDt(2)
                    If Len(Mt) = 1 Then Mt = "0" & Mt
                    If Len(Gg) = 1 Then Gg = "0" & Gg
                    UltimiRec(Sot, 2, 1) = Gg & "/" & Mt & "/" & Ar
                    UltimiRec(Sot, 2, 3) = Replace(Vet(2), ",", ".") 'Chiusura
                Else
                    UltimiRec(Sot, 2, 1) = Vet(0) 'Data
                    UltimiRec(Sot, 2, 3) = Vet(2) 'Chiusura
                End If
                UltimiRec(Sot, 2, 2) = Vet(1) 'Ora
                UltimiRec(Sot, 2, 4) = Vet(3) 'Volume
            End If

            If IsDBNull(DrSql("TF15m")) = False Then
                Vet = Split(DrSql("TF15m"), ";")
                If ImpInternaz = "US" Then
                    VetDt = Split(Vet(0), "/")
                    Mt = VetDt(0)
                    Gg = VetDt(1)
                    Ar = VetDt(2)
                    If Len(Mt) = 1 Then Mt = "0" & Mt
                    If Len(Gg) = 1 Then Gg = "0" & Gg
                    UltimiRec(Sot, 3, 1) = Gg & "/" & Mt & "/" & Ar
                    UltimiRec(Sot, 3, 3) = Replace(Vet(2), ",", ".") 'Chiusura
                Else
                    UltimiRec(Sot, 3, 1) = Vet(0) 'Data
                    UltimiRec(Sot, 3, 3) = Vet(2) 'Chiusura
                End If
                UltimiRec(Sot, 3, 2) = Vet(1) 'Ora
                UltimiRec(Sot, 3, 4) = Vet(3) 'Volume
            End If

            If IsDBNull(DrSql("TF1h")) = False Then
                Vet = Split(DrSql("TF1h"), ";")
                If ImpInternaz = "US" Then
                    VetDt = Split(Vet(0), "/")
                    Mt = VetDt(0)
                    Gg = VetDt(1)
                    Ar = VetDt(2)
                    If Len(Mt) = 1 Then Mt = "0" & Mt
                    If Len(Gg) = 1 Then Gg = "0" & Gg
                    UltimiRec(Sot, 4, 1) = Gg & "/" & Mt & "/" & Ar
                    UltimiRec(Sot, 4, 3) = Replace(Vet(2), ",", ".") 'Chiusura
                Else
                    UltimiRec(Sot, 4, 1) = Vet(0) 'Data
                    UltimiRec(Sot, 4, 3) = Vet(2) 'Chiusura
                End If
                UltimiRec(Sot, 4, 2) = Vet(1) 'Ora
                UltimiRec(Sot, 4, 4) = Vet(3) 'Volume
            End If

            If IsDBNull(DrSql("TF1d")) = False Then
                Vet = Split(DrSql("TF1d"), ";")
                If ImpInternaz = "US" Then
                    VetDt = Split(Vet(0), "/")
                    Mt = VetDt(0)
                    Gg = VetDt(1)
                    Ar = VetDt(2)
                    If Len(Mt) = 1 Then Mt = "0" & Mt
                    If Len(Gg) = 1 Then Gg = "0" & Gg
                    UltimiRec(Sot, 5, 1) = Gg & "/" & Mt & "/" & Ar
                    UltimiRec(Sot, 5, 3) = Replace(Vet(2), ",", ".") 'Chiusura
                Else
                    UltimiRec(Sot, 5, 1) = Vet(0) 'Data
                    UltimiRec(Sot, 5, 3) = Vet(2) 'Chiusura
                End If
                UltimiRec(Sot, 5, 2) = Vet(1) 'Ora
                UltimiRec(Sot, 5, 4) = Vet(3) 'Volume
            End If

        Next
        DrSql.Close()

        BloccoAltreIstanzeSql = False

    End Sub

    ''' <summary>
    ''' Appends at most one row per pair: when the UltimiRec entry is later than Stor's newest slot,
    ''' the window shifts down by one and the entry takes slot QtMaxStor. CtrlAggSotTfUltRec is
    ''' resized on each call, so it starts all False and marks just the pairs updated by this call.
    ''' </summary>
    Public Sub Aggiorna_Storico_con_Ultimi_Record_da_Sql()
        Dim Sot, Tf As Integer
        Dim Qt, K As Integer
        Dim DtUltimoRecStor As String = ""
        Dim DtUltimoRecAg As String = ""

        ReDim CtrlAggSotTfUltRec(QtSot, QtTF)
        For Sot = 1 To QtSot
            For Tf = 1 To QtTF
                ' Both sides are rebuilt as date text plus time text and parsed again with CDate,
                ' so they are compared as moments. Empty date or time text on either side makes
                ' CDate throw.
                DtUltimoRecStor = CDate(Stor(Sot, Tf, QtMaxStor, 1)) & " " & CDate(Stor(Sot, Tf, QtMaxStor, 2))
                DtUltimoRecAg = CDate(UltimiRec(Sot, Tf, 1)) & " " & CDate(UltimiRec(Sot, Tf, 2))
                'Aggiorna lo storico locale con l'ultimo record se la data è più recente
                If CDate(DtUltimoRecAg) > CDate(DtUltimoRecStor) Then
                    CtrlAggSotTfUltRec(Sot, Tf) = True
                    ' Only the window shifts: with 1000 and 500, slots 502..1000 move to 501..999,
                    ' the row in 501 is dropped, and slots below 501 are untouched.
                    Qt = QtMaxStor - QtaDatiStor(Tf) + 1
                    For K = Qt To QtMaxStor - 1
                        Stor(Sot, Tf, K, 1) = Stor(Sot, Tf, K + 1, 1)
                        Stor(Sot, Tf, K, 2) = Stor(Sot, Tf, K + 1, 2)
                        Stor(Sot, Tf, K, 3) = Stor(Sot, Tf, K + 1, 3)
                        Stor(Sot, Tf, K, 4) = Stor(Sot, Tf, K + 1, 4)
                    Next
                    ' The new row is stored as the UltimiRec text, without the Val conversion the
                    ' merge applies to the close.
                    Stor(Sot, Tf, QtMaxStor, 1) = UltimiRec(Sot, Tf, 1)
                    Stor(Sot, Tf, QtMaxStor, 2) = UltimiRec(Sot, Tf, 2)
                    Stor(Sot, Tf, QtMaxStor, 3) = UltimiRec(Sot, Tf, 3)
                    Stor(Sot, Tf, QtMaxStor, 4) = UltimiRec(Sot, Tf, 4)
                End If
            Next
        Next

    End Sub

#End Region

End Module
