Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports Cycles_Navigator.My
Imports Mono.Data.Sqlite

''' <summary>
''' Online mode. The licence stand-in always refuses, so what lies behind the check is called here
''' as Avvio would call it once authorised: against the SQL stand-in (stubs/Servers) on loopback,
''' with server messages from a socket the test itself serves.
''' </summary>
Public Class TestOnline

    ''' <summary>
    ''' The process id in the name keeps parallel test runs from sharing one database file.
    ''' </summary>
    Private Shared ReadOnly Db As String = Path.Combine(Path.GetTempPath(), "cn-online-" & Process.GetCurrentProcess().Id & ".sqlite")
    ''' <summary>
    ''' Started on the first Esegui and then shared by all the tests of the class.
    ''' </summary>
    Private Shared Sql As ServerSql
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    ''' <summary>
    ''' Tempi(Tf)(i) is the date of bar i in timeframe Tf. Storici_Locali_e_Server fills it, and
    ''' Verifica_File reads it to rebuild the expected lines. Index 0 is unused.
    ''' </summary>
    Private Shared ReadOnly Tempi(5)() As Date
    Private Lato As NetworkStream
    ''' <summary>
    ''' Everything read from Lato so far is kept here, so each EndsWith check on Letto sees the
    ''' whole conversation, not just the last read.
    ''' </summary>
    Private ReadOnly Ricevuto As New StringBuilder

    ''' <summary>Runs a statement on the SQL stand-in's database, once or once per row of values.</summary>
    Private Shared Sub Esegui(ByVal Testo As String, Optional ByVal Righe As IEnumerable(Of Object()) = Nothing)
        ' Each call opens its own connection and transaction. With no rows the statement runs once
        ' without parameters. Otherwise it runs once per row, with positional ? parameters cleared
        ' between rows. One commit at the end writes all the rows together.
        If Sql Is Nothing Then Sql = ServerSql.Avvia(Db, 49156)
        Using C As New SqliteConnection("Data Source=" & Db)
            C.Open()
            Using Tr = C.BeginTransaction(), Cmd As New SqliteCommand(Testo, C, Tr)
                For Each Riga In If(Righe, {New Object() {}})
                    Cmd.Parameters.Clear()
                    For Each V In Riga
                        Cmd.Parameters.Add(New SqliteParameter With {.Value = V})
                    Next
                    Cmd.ExecuteNonQuery()
                Next
                Tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The server's history over fresh local files (Scrivi_Storici): each table holds the last
    ''' QtaDatiStor(Tf) bars of the files and Nuove(Tf) newer ones, UltimeChiusure the bar after.
    ''' Bar i, at Tempi(Tf)(i), closes at Chiusura(i) with volume 100 + i Mod 50, as in the files.
    ''' </summary>
    Private Shared Sub Storici_Locali_e_Server(ByVal Nuove() As Integer)
        ' Minutes per bar and the table prefix for each timeframe index 1 to 5. Index 0 is unused.
        Dim Minuti() As Integer = {0, 1, 5, 15, 60, 1440}
        Dim Tabella() As String = {"", "c1m_", "c5m_", "c15m_", "c1h_", "c1d_"}
        Dim Ultime(QtTF - 1) As Object
        ' The local files are written first and then read back, so the server's bars continue from
        ' the files' last bar.
        SuGui(Sub() Scrivi_Storici(Archivi))
        For Tf As Integer = 1 To QtTF
            Dim Righe As New List(Of Object())
            Dim Linee() As String = File.ReadAllLines(Archivi & "S1_" & Tf & ".txt")
            Dim T As Date
            ReDim Tempi(Tf)(QtMaxStor + Nuove(Tf) + 1)
            ' i runs from the first bar kept in memory to one past the new bars. Up to QtMaxStor
            ' the date comes from file line i, with date and time in fields 1 and 2. After that
            ' each bar adds Minuti(Tf): in timeframe 3, bar QtMaxStor + 1 is 15 minutes after the
            ' file's last bar. Math.Min keeps the line index inside the file.
            For i As Integer = QtMaxStor - QtaDatiStor(Tf) + 1 To QtMaxStor + Nuove(Tf) + 1
                Dim Vet() As String = Linee(Math.Min(i, QtMaxStor) - 1).Split(";"c)
                T = If(i <= QtMaxStor, Date.ParseExact(Vet(1) & " " & Vet(2), "dd/MM/yy HH:mm", Inv), T.AddMinutes(Minuti(Tf)))
                Tempi(Tf)(i) = T
                ' Rows up to QtMaxStor + Nuove(Tf) go into the tables. The one after goes into
                ' UltimeChiusure as day-first text with a decimal comma.
                If i <= QtMaxStor + Nuove(Tf) Then
                    Righe.Add({T.ToString("yyyy-MM-dd HH:mm:ss", Inv), Chiusura(i), 100 + i Mod 50})
                Else
                    Ultime(Tf - 1) = T.ToString("dd/MM/yyyy;HH:mm;", Inv) & Replace(Chiusura(i).ToString(Inv), ".", ",") & ";" & (100 + i Mod 50)
                End If
            Next
            ' The same rows go into every instrument's table of this timeframe, so all instruments
            ' share one history.
            For Sot As Integer = 1 To QtSot
                Dim Nome As String = Tabella(Tf) & NomeSotSQL(Sot)
                Esegui("DROP TABLE IF EXISTS " & Nome)
                Esegui("CREATE TABLE " & Nome & " (DataOra DATETIME, Chiusura REAL, Volume INTEGER)")
                Esegui("INSERT INTO " & Nome & " VALUES (?, ?, ?)", Righe)
            Next
        Next
        Esegui("DROP TABLE IF EXISTS UltimeChiusure")
        Esegui("CREATE TABLE UltimeChiusure (TF1m TEXT, TF5m TEXT, TF15m TEXT, TF1h TEXT, TF1d TEXT)")
        ' QtSot identical rows of last closes are written.
        Esegui("INSERT INTO UltimeChiusure VALUES (?, ?, ?, ?, ?)", Enumerable.Repeat(Ultime, QtSot))
    End Sub

    ''' <summary>Each window of history (slots 5000 back to 4001) holds bars Ultima - 999 to Ultima.</summary>
    ''' <summary>Every local file has QtMaxStor lines, the window's (but the newest) as Salva_Storici_in_Locale writes bars Ultima - 999 on.</summary>
    Private Shared Sub Verifica_File(ByVal Ultima() As Integer)
        For Sot As Integer = 1 To QtSot
            For Tf As Integer = 1 To QtTF
                Dim Linee() As String = File.ReadAllLines(Archivi & "S" & Sot & "_" & Tf & ".txt")
                Dim U As Integer = Ultima(Tf), T As Integer = Tf
                ' File line N must hold bar N + U - QtMaxStor, shifted by the new bars. With 50
                ' new bars, U is QtMaxStor + 51 and line N carries bar N + 51. The newest bar of
                ' the window is left out of the comparison.
                Dim Attese = Enumerable.Range(QtMaxStor - QtaDatiStor(Tf) + 1, QtaDatiStor(Tf) - 1).Select(Function(N) N & ";" & Tempi(T)(N + U - QtMaxStor).ToString("dd/MM/yy;HH:mm;", Inv) & Chiusura(N + U - QtMaxStor).ToString(Inv) & ";" & (100 + (N + U - QtMaxStor) Mod 50))
                Assert.Equal(QtMaxStor, Linee.Length)
                Assert.Equal(Attese, Linee.Skip(QtMaxStor - QtaDatiStor(Tf)).Take(QtaDatiStor(Tf) - 1))
            Next
        Next
    End Sub

    ''' <summary>Back to the offline start's history, with SQL closed.</summary>
    Private Shared Sub Ripristina()
        SuGui(Sub()
                  ' SQL is closed, and the files and history are rewritten, so later tests start
                  ' from the offline state.
                  Cnn.Close()
                  Scrivi_Storici(Archivi)
                  Carica_Storico_Offline()
              End Sub)
    End Sub

    ''' <summary>Each window of Stor (slots 5000 back to 4001) closes as bars Ultima(Tf) back to Ultima(Tf) - 999.</summary>
    Private Shared Sub Verifica_Storici(ByVal Ultima() As Integer)
        SuGui(Sub()
                  For Sot As Integer = 1 To QtSot
                      For Tf As Integer = 1 To QtTF
                          Dim S As Integer = Sot, T As Integer = Tf
                          ' Slot QtMaxStor - j must close as bar Ultima(T) - j. The label put
                          ' first makes a failure name the table: instrument 2, timeframe 3 gives
                          ' 23.
                          Dim Attese = Enumerable.Range(0, QtaDatiStor(Tf)).Select(Function(j) Chiusura(Ultima(T) - j))
                          Dim Lette = Enumerable.Range(0, QtaDatiStor(Tf)).Select(Function(j) Val(Replace(CStr(Stor(S, T, QtMaxStor - j, 3)), ",", ".")))
                          Assert.Equal(Attese.Prepend(Sot * 10 + Tf), Lette.Prepend(Sot * 10 + Tf)) ' the first item names the table
                      Next
                  Next
              End Sub)
    End Sub

    ''' <summary>
    ''' Runs Azione on the window thread, then keeps pumping until Fine holds (at most Ms); every
    ''' message box shown meanwhile is answered OK, and their texts are returned.
    ''' </summary>
    Private Shared Function Con_Messaggi(ByVal Azione As Action, Optional ByVal Fine As Func(Of List(Of String), Boolean) = Nothing, Optional ByVal Ms As Integer = 20000) As List(Of String)
        Dim Testi As New List(Of String)
        SuGui(Sub()
                  ' The timer ticks on the thread that pumps while Azione or the wait runs. Any
                  ' modal form still without a result is answered OK, and its text is taken by
                  ' reflection; ?. skips forms without that field.
                  Dim Timer As New Windows.Forms.Timer With {.Interval = 100}
                  AddHandler Timer.Tick, Sub()
                                             ' ToList takes a copy, because setting DialogResult
                                             ' closes the form and changes OpenForms during the
                                             ' loop.
                                             For Each F As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                 If F.Modal And F.DialogResult = DialogResult.None Then
                                                     Testi.Add(CStr(F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(F)))
                                                     F.DialogResult = DialogResult.OK
                                                 End If
                                             Next
                                         End Sub
                  Timer.Start()
                  Try
                      If Azione IsNot Nothing Then Azione()
                      ' Without Fine the function returns as soon as Azione ends. With Fine,
                      ' Ritardo runs between checks until Fine holds or Ms runs out, and then the
                      ' final assert fails on timeout.
                      Dim Limite As Date = Now.AddMilliseconds(Ms)
                      Do While Fine IsNot Nothing AndAlso Not Fine(Testi) AndAlso Now < Limite
                          Ritardo(50)
                      Loop
                      If Fine IsNot Nothing Then Assert.True(Fine(Testi), "Tempo scaduto")
                  Finally
                      Timer.Dispose()
                  End Try
              End Sub)
        Return Testi
    End Function

    ''' <summary>The program connects as Connessione_ClientSock does to a server the test serves; COMM11 goes unanswered.</summary>
    Private Sub Collega()
        ' Port 0 lets the system choose a free port. The listener is started before the program
        ' connects, so the connection waits in its queue until AcceptTcpClient takes it. The
        ' program's port setting is swapped only for the call and then restored.
        Dim Ascolto As New TcpListener(IPAddress.Loopback, 0)
        Ascolto.Start()
        SuGui(Sub()
                  Dim Porta As String = PortaServerSock
                  PortaServerSock = CType(Ascolto.LocalEndpoint, IPEndPoint).Port
                  Connessione_ClientSock()
                  PortaServerSock = Porta
              End Sub)
        Lato = Ascolto.AcceptTcpClient().GetStream()
        Ascolto.Stop()
    End Sub

    Private Sub Manda(ByVal Testo As String)
        Dim B() As Byte = Encoding.ASCII.GetBytes(Testo)
        Lato.Write(B, 0, B.Length)
    End Sub

    ''' <summary>All the program has sent the test's server so far.</summary>
    Private Function Letto() As String
        ' Reads only what has already arrived, without waiting. Callers poll it from a Fine
        ' condition.
        Do While Lato.DataAvailable
            Dim B(4095) As Byte
            Ricevuto.Append(Encoding.ASCII.GetString(B, 0, Lato.Read(B, 0, B.Length)))
        Loop
        Return Ricevuto.ToString()
    End Function

    <Fact>
    Public Sub OnLine_Senza_Server_o_Rifiutato_Ridà_OnLine_e_OffLine()
        ' Records whether the main window was already shown, so that it can be shown again
        ' afterwards.
        Dim Avviato As Boolean
        Dim Licenze As ServerLicenza = Nothing
        Dim Login As FLogin = Nothing
        Dim Testi As New List(Of String)
        SuGui(Sub()
                  Login = MyProject.Forms.FLogin
                  Avviato = MyProject.Forms.FMdi.Visible
                  Login.Show()
              End Sub)
        ' The first pass has no licence server and must give the connection error. The second pass
        ' starts one on PortaServerSock and must give its refusal text. Both passes leave both
        ' buttons visible and OnLine False.
        For Each Acceso As Boolean In {False, True}
            If Acceso Then Licenze = ServerLicenza.Avvia(CInt(PortaServerSock))
            Testi.AddRange(Con_Messaggi(Sub()
                                            Login.BtnOnLine.Visible = True
                                            Login.BtnOffLine.Visible = True
                                            Login.BtnOnLine.PerformClick()
                                            Assert.True(Login.BtnOnLine.Visible And Login.BtnOffLine.Visible)
                                            Assert.False(OnLine)
                                        End Sub))
        Next
        Licenze.Ferma()
        Assert.Equal({"errore nella connessione sock con il server", ServerLicenza.TestoRifiuto}, Testi)
        ' After the login is shown, the main window comes back only if it was visible before.
        If Avviato Then SuGui(Sub()
                                  Login.Hide()
                                  MyProject.Forms.FMdi.Show()
                              End Sub)
        Avvia_Offline()
        SuGui(Sub() Assert.True(MyProject.Forms.FMdi.Visible))
    End Sub

    <Fact>
    Public Sub Scarico_Storici_Unisce_Locale_e_Server_e_Salva()
        Avvia_Offline()
        ' 1m has more new bars than QtMinDatiSql, the others fewer, and one 1m file is missing.
        Dim Nuove() As Integer = {0, 300, 50, 50, 50, 50}
        Storici_Locali_e_Server(Nuove)
        ' One 1m file is removed, so the merge must work without it.
        File.Delete(Archivi & "S7_1.txt")
        Try
            Assert.Empty(Con_Messaggi(Sub() Carica_Tutti_Storico_Sql()))
            ' The newest bar is the one in UltimeChiusure, after the table rows. For 1m with 300
            ' new bars, it is QtMaxStor + 301.
            Dim Ultima() As Integer = Nuove.Select(Function(N) QtMaxStor + N + 1).ToArray()
            Verifica_Storici(Ultima)
            Verifica_File(Ultima)
        Finally
            Ripristina()
        End Try
    End Sub

    <Fact>
    Public Sub Scarico_Completo_Prende_Tutto_dal_Server()
        Avvia_Offline()
        Dim Ultima() As Integer = {0, 5001, 5001, 5001, 5011, 5001} ' 1h's new bars reach midnight
        ' Nuove is Ultima - QtMaxStor - 1, floored at 0 for index 0, so that the server holds
        ' exactly the bars up to Ultima.
        Storici_Locali_e_Server(Ultima.Select(Function(U) Math.Max(U - QtMaxStor - 1, 0)).ToArray())
        ' The local files are emptied and ForzaturaScaricoDatiCompleto is set, so all the history
        ' must come from the server. Finally resets the flag.
        For Each F As String In Directory.GetFiles(Archivi, "S*.txt")
            File.WriteAllText(F, "")
        Next
        ForzaturaScaricoDatiCompleto = True
        Try
            Assert.Empty(Con_Messaggi(Sub() Carica_Tutti_Storico_Sql()))
            Verifica_Storici(Ultima)
            Verifica_File(Ultima)
        Finally
            ForzaturaScaricoDatiCompleto = False
            Ripristina()
        End Try
    End Sub

    <Fact>
    Public Sub RealTime_Quote_Orologio_e_Chiusura()
        Avvia_Offline()
        Esegui("DROP TABLE IF EXISTS RealTime")
        ' The server writes the quotes as text, day-first and with decimal commas; the first row is its clock.
        Dim Quote = Enumerable.Range(0, QtSot + 1).Select(Function(S) If(S = 0, New Object() {"16/12/2026 10:15:00", "", "", ""}, New Object() {NomeSot(S), (1000 + S) & ",5", (S - 4) & ",25", CStr(100 * S)})).ToList()
        ' For instrument S the row is name, (1000 + S),5, (S - 4),25 and 100·S. Instrument 1 gets
        ' 1001,5, -3,25 and 100.
        Esegui("CREATE TABLE RealTime (SOTT TEXT, LAST TEXT, VARIAZIONE TEXT, VOLUME TEXT)")
        Esegui("INSERT INTO RealTime VALUES (?, ?, ?, ?)", Quote)
        Collega()
        Dim Griglia As DataGridView = Nothing
        Try
            ' The wait ends once the last row's volume, the progress bar and the clock label have
            ' all been filled.
            Assert.Empty(Con_Messaggi(Sub()
                                          Avvia_Scarico_Sql_Quotazioni_Sottostanti_Realtime()
                                          MyProject.Forms.FMdi.TSBtnQuotazioni.PerformClick()
                                          Griglia = MyProject.Forms.FRealTime.GrigliaQuote
                                      End Sub, Function(T) CStr(Griglia.Rows(QtSot - 1).Cells(3).Value) = CStr(100 * QtSot) And MyProject.Forms.FMdi.PBarSock.Value > 0 And MyProject.Forms.FMdi.LblDataOraSock.Text <> ""))
            SuGui(Sub()
                      For S As Integer = 1 To QtSot
                          Assert.Equal(Quote(S), Enumerable.Range(0, 4).Select(Function(c) Griglia.Rows(S - 1).Cells(c).Value))
                      Next
                      Assert.Equal("16/12/2026 10:15:00", MyProject.Forms.FMdi.LblDataOraSock.Text)
                      ' Row 0 has a negative variation (-3,25) and shows Col(2). After it turns
                      ' positive (1,5) it must show Col(3).
                      Assert.Equal(Col(2), Griglia.Rows(0).Cells(2).Style.ForeColor)
                  End Sub)
            ' A NULL keeps the value shown, and the rows after it go on refreshing.
            Esegui("UPDATE RealTime SET LAST = '999,75', VARIAZIONE = '1,5', VOLUME = NULL WHERE SOTT = ?", {New Object() {NomeSot(1)}})
            ' The last row changes too, so a refresh of rows after the NULL can be seen.
            Esegui("UPDATE RealTime SET LAST = '1,25' WHERE SOTT = ?", {New Object() {NomeSot(QtSot)}})
            Assert.Empty(Con_Messaggi(Nothing, Function(T) CStr(Griglia.Rows(0).Cells(1).Value) = "999,75" And CStr(Griglia.Rows(0).Cells(2).Value) = "1,5" And CStr(Griglia.Rows(QtSot - 1).Cells(1).Value) = "1,25"))
            SuGui(Sub()
                      Assert.Equal(Col(3), Griglia.Rows(0).Cells(2).Style.ForeColor)
                      Assert.Equal("100", Griglia.Rows(0).Cells(3).Value)
                  End Sub)
        Finally
            ' As FMdi and FLogin do when they close, before End.
            SuGui(Sub()
                      ' The socket is closed first and then SQL, and this closing must leave
                      ' COMM18; as the last message the server gets.
                      Chiude_Sock()
                      Chiude_Sql()
                      MyProject.Forms.FRealTime.Close()
                  End Sub)
        End Try
        Assert.EndsWith("COMM18;", Letto())
        SuGui(Sub() Assert.Equal(Data.ConnectionState.Closed, Cnn.State))
    End Sub

    <Fact>
    Public Sub Messaggi_dal_Server_COMM25()
        Avvia_Offline()
        Collega()
        Manda("COMM25;Avviso;Mercati chiusi domani;0;")
        ' The message box text is the COMM25 title, two line breaks, and the body. A last field of
        ' 0 keeps the socket connected and TmrSocket running.
        Assert.Equal({"Avviso" & vbCrLf & vbCrLf & "Mercati chiusi domani"}, Con_Messaggi(Nothing, Function(T) T.Count = 1))
        SuGui(Sub() Assert.True(ClientSocket.Connected And MyProject.Forms.FMdi.TmrSocket.Enabled))
        ' A last field of 1 stops TmrSocket after the message, and the program then sends COMM18;.
        Manda("COMM25;Fine servizio;Connessione chiusa dal server;1;")
        Assert.Equal({"Fine servizio" & vbCrLf & vbCrLf & "Connessione chiusa dal server"}, Con_Messaggi(Nothing, Function(T) T.Count = 1 And Not MyProject.Forms.FMdi.TmrSocket.Enabled))
        Assert.EndsWith("COMM18;", Letto())
    End Sub

    <Fact>
    Public Sub COMM20_Manda_le_Impostazioni_di_Ogni_Battleplan()
        Avvia_Offline()
        Collega()
        Dim Attese As String = ""
        SuGui(Sub()
                  For F As Integer = 1 To QtFormBattl
                      ' One COMM21 per battleplan window, followed by pairs of field number and
                      ' value separated by ";". The pieces are joined with no separator in
                      ' between, as Letto must end.
                      Attese &= "COMM21;DATIBATTL" & F & ";" & String.Join(";", Enumerable.Range(1, QtaDatiBattlForm).Select(Function(C) C & "-" & DatiBattlForm(F, C)))
                  Next
              End Sub)
        Try
            Manda("COMM20;")
            Assert.Empty(Con_Messaggi(Nothing, Function(T) Letto().EndsWith(Attese), 60000))
        Finally
            SuGui(Sub() Chiude_Sock())
        End Try
    End Sub

    <Fact>
    Public Sub COMM29_Aggiorna_Storico_Griglia_e_Grafici()
        Avvia_Offline()
        ' No new bars, so the tables hold exactly the files' bars and UltimeChiusure holds bar
        ' QtMaxStor + 1.
        Storici_Locali_e_Server({0, 0, 0, 0, 0, 0})
        Collega()
        Dim Led As New List(Of Color)
        SuGui(Sub()
                  Carica_Storico_Offline()
                  Connette_Sql()
                  MyProject.Forms.FMdi.TSBtnStorico.PerformClick()
                  ' Records every back-colour change of window 1's led. COMM29;1; must set it to
                  ' Col(11) and then Col(0), and two changes end the wait.
                  AddHandler Apri_Battl(1).LblLedAgg.BackColorChanged, Sub(L, e) Led.Add(CType(L, Label).BackColor)
              End Sub)
        Try
            Manda("COMM29;1;")
            Assert.Empty(Con_Messaggi(Nothing, Function(T) Led.Count = 2))
            ' The whole history is shifted by one, so every table's newest bar is QtMaxStor + 1.
            ' QtTF + 1 items cover index 0.
            Verifica_Storici(Enumerable.Repeat(QtMaxStor + 1, QtTF + 1).ToArray())
            SuGui(Sub()
                      Assert.Equal({Col(11), Col(0)}, Led)
                      ' Row 1 of the history grid shows slot QtMaxStor, which now holds the new
                      ' close.
                      Assert.Equal(CStr(QtMaxStor), MyProject.Forms.FStorico.MsfStor.TextMatrix(1, 0))
                      Assert.Equal(Chiusura(QtMaxStor + 1), Val(Replace(MyProject.Forms.FStorico.MsfStor.TextMatrix(1, 3), ",", ".")))
                  End Sub)
        Finally
            SuGui(Sub()
                      Chiude_Sock()
                      Chiude_Sql()
                      Chiudi_Battl()
                      MyProject.Forms.FStorico.Close()
                  End Sub)
            Ripristina()
        End Try
    End Sub

    <Fact>
    Public Sub Scarico_con_Impostazioni_US_Scrive_i_File_Giorno_Prima()
        Avvia_Offline()
        Dim Nuove() As Integer = {0, 50, 50, 50, 50, 50}
        Storici_Locali_e_Server(Nuove)
        Try
            Assert.Empty(Con_Messaggi(Sub()
                                          ' The culture is changed on the thread that runs Azione,
                                          ' and Impostazioni_Internazionali is called so the
                                          ' program picks it up. Verifica_File still expects
                                          ' day-first dates in the files.
                                          Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
                                          Impostazioni_Internazionali()
                                          Carica_Tutti_Storico_Sql()
                                      End Sub))
            Verifica_File(Nuove.Select(Function(N) QtMaxStor + N + 1).ToArray())
            ' A bar of 2020 keeps its year.
            Assert.Empty(Con_Messaggi(Sub()
                                          ' Under en-US "12/11/2020" is month-first. It must be
                                          ' written as 11/12/20, day-first with year 20 kept.
                                          Stor(1, 1, QtMaxStor, 1) = "12/11/2020"
                                          Salva_Storici_in_Locale()
                                      End Sub))
            Assert.StartsWith(QtMaxStor & ";11/12/20;", File.ReadAllLines(Archivi & "S1_1.txt").Last())
        Finally
            SuGui(Sub()
                      Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
                      Impostazioni_Internazionali()
                  End Sub)
            Ripristina()
        End Try
    End Sub

    <Fact>
    Public Sub Ultima_Chiusura_Entra_nello_Slot_5000_Solo_se_Piu_Recente()
        Avvia_Offline()
        Try
            SuGui(Sub()
                      For Sot As Integer = 1 To QtSot
                          For Tf As Integer = 1 To QtTF
                              For K As Integer = 1 To QtTpDatiSto
                                  ' Every last record is set to a copy of its slot QtMaxStor, so
                                  ' no table is newer and only table (1,1) changes below.
                                  UltimiRec(Sot, Tf, K) = Stor(Sot, Tf, QtMaxStor, K)
                              Next
                          Next
                      Next
                      ' Newer across the year's end, though older as text.
                      Stor(1, 1, QtMaxStor, 1) = "31/12/26"
                      ' "04/01/2027" sorts before "31/12/26" as text but is the later date.
                      Dim Nuovo() As Object = {Nothing, "04/01/2027", "09:00", "1234,5", "77"}
                      For K As Integer = 1 To QtTpDatiSto
                          UltimiRec(1, 1, K) = Nuovo(K)
                      Next
                      Dim Prima = Enumerable.Range(0, QtMaxStor + 1).Select(Function(i) Stor(1, 1, i, 3)).ToArray()
                      Aggiorna_Storico_con_Ultimi_Record_da_Sql()
                      For Sot As Integer = 1 To QtSot
                          For Tf As Integer = 1 To QtTF
                              Assert.Equal(Sot = 1 And Tf = 1, CtrlAggSotTfUltRec(Sot, Tf))
                          Next
                      Next
                      Dim Primo As Integer = QtMaxStor - QtaDatiStor(1) + 1
                      ' Table (1,1) moved one slot: the old slot i + 1 is now at slot i, from
                      ' Primo to QtMaxStor - 1. Slot Primo - 1, outside the window, keeps its
                      ' value, and slot QtMaxStor holds the new record.
                      Assert.Equal(Prima.Skip(Primo + 1).Take(QtaDatiStor(1) - 1), Enumerable.Range(Primo, QtaDatiStor(1) - 1).Select(Function(i) Stor(1, 1, i, 3)))
                      Assert.Equal(Prima(Primo - 1), Stor(1, 1, Primo - 1, 3))
                      Assert.Equal(Nuovo.Skip(1), Enumerable.Range(1, QtTpDatiSto).Select(Function(K) Stor(1, 1, QtMaxStor, K)))
                  End Sub)
        Finally
            Ripristina()
        End Try
    End Sub

End Class
