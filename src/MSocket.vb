Imports System.Net.Sockets
Imports System.Text
Module MSocket

    ''' <summary>
    ''' Shared by every routine in this module: created in Connessione_ClientSock and closed in
    ''' Chiude_Sock, which the server-driven handlers also call.
    ''' </summary>
    Public ClientSocket As TcpClient
    ''' <summary>
    ''' Re-fetched from ClientSocket before each write; Ricezione_ClientSock reads from whichever
    ''' stream was last assigned, so a write must come before the first read.
    ''' </summary>
    Dim ServerStream As NetworkStream

    ''' <summary>
    ''' Connects to IPServer on PortaServerSock, starts FMdi.TmrSocket at 500 ms, then sends the
    ''' authorization request; on any exception it closes the socket, sets OnLineAutorizzato to 2
    ''' and shows both login buttons so the user can pick a mode.
    ''' </summary>
    Public Sub Connessione_ClientSock()
        Try
            ClientSocket = New TcpClient()
            ClientSocket.Connect(IPServer, PortaServerSock)
            Ritardo(100)
            FMdi.TmrSocket.Interval = 500
            FMdi.TmrSocket.Enabled = True
            Richiesta_autorizzazione()
        Catch ex As Exception
            ClientSocket.Close()
            MessageBox.Show("errore nella connessione sock con il server")
            OnLineAutorizzato = 2
            FLogin.BtnOnLine.Visible = True
            FLogin.BtnOffLine.Visible = True
        End Try
    End Sub

    Private Sub Richiesta_autorizzazione()
        'COMM11 per richiedere Connessione
        If ClientSocket.Connected = True Then
            ' With UserSock "u", PasswSock "p" and ReleasePrg "r", the ASCII message is
            ' "COMM11;u;p;r;".
            Dim Stringa As String = "COMM11;" & UserSock & ";" & PasswSock & ";" & ReleasePrg & ";"
            ServerStream = ClientSocket.GetStream()
            Dim outStream As Byte() = Encoding.ASCII.GetBytes(Stringa)
            ServerStream.Write(outStream, 0, outStream.Length)
            ServerStream.Flush()
            Ritardo(100)
            ' The reply is handled here only if bytes have already arrived; otherwise
            ' Ricezione_ClientSock returns without reading.
            Ricezione_ClientSock()
        Else
            FLogin.LblStatoConnSock.Text = "Non Connesso"
            Chiude_Sock()
        End If

    End Sub

    ''' <summary>
    ''' Disables the timer before anything else, sends "COMM18;" only while still connected, then
    ''' updates the label and always calls Close, even when the socket is already disconnected.
    ''' </summary>
    Public Sub Chiude_Sock()

        FMdi.TmrSocket.Enabled = False
        If ClientSocket.Connected = True Then
            Dim Stringa As String = "COMM18;"
            ServerStream = ClientSocket.GetStream()
            Dim outStream As Byte() = Encoding.ASCII.GetBytes(Stringa)
            ServerStream.Write(outStream, 0, outStream.Length)
            ServerStream.Flush()
        End If

        FLogin.LblStatoConnSock.Text = "Non Connesso"
        Ritardo(200)
        ClientSocket.Close()
    End Sub


    ''' <summary>
    ''' Treats all currently buffered bytes as one message, decodes them as UTF-8 (outgoing messages
    ''' are ASCII), and dispatches on the first six characters; fields are separated by ";".
    ''' </summary>
    Public Sub Ricezione_ClientSock()
        Dim RitornoStringa() As Object
        Dim Letto As String = ""
        If ClientSocket.Connected = True Then
            ' With nothing buffered it returns without blocking; only DoEvents runs.
            If Not ClientSocket.Available = 0 Then

                '--------------------------------
                Dim inStream(ClientSocket.Available - 1) As Byte
                ServerStream.Read(inStream, 0, inStream.Length)
                Dim returnData As String = ""
                returnData = Encoding.UTF8.GetString(inStream)
                '-------------------------
                Dim varCodice As String
                varCodice = returnData.Substring(0, 6)

                If varCodice = "COMM12" Then 'OPERAZIONI ANDATE BENE
                    RitornoStringa = Split(returnData, ";")
                    ' For "COMM12;A;B;C;D;E;" the fields are A=1, B=2, C=3, D=4, E=5, so the text
                    ' shows A, then D, then C and B, and DatiLicenza gets A, D, C, B, E in slots 0
                    ' to 4.
                    Letto = " Cycles Navigator  V." & ReleasePrg & "   OnLine Utenza n° " & RitornoStringa(1) & _
                            "  " & RitornoStringa(4) & _
                            " ad Uso di  " & RitornoStringa(3) & " " & RitornoStringa(2)

                    DatiLicenza(0) = RitornoStringa(1) 'UserSock
                    DatiLicenza(1) = RitornoStringa(4) 'ClienteSock
                    DatiLicenza(2) = RitornoStringa(3) 'PasswSock
                    DatiLicenza(3) = RitornoStringa(2) 'CognUtentSock
                    DatiLicenza(4) = RitornoStringa(5) 'Tipo Database
                    StrSock = Letto 'Per Visualizzare la stringa con le informazioni
                    ' 1 marks the session as authorized online; the failure paths in this module
                    ' set 2 instead.
                    OnLineAutorizzato = 1

                ElseIf varCodice = "COMM14" Then 'Utente già connesso
                    Dim ScelteAvvio As DialogResult
                    ScelteAvvio = MessageBox.Show("Utente già connesso, chiudere connessione e avviare questa? " & vbCrLf & vbCrLf & "Premere Si per Avviare questa connessione, No per uscire.", "Utente già Connesso", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If ScelteAvvio = Windows.Forms.DialogResult.Yes Then
                        RitornoStringa = Split(returnData, ";")
                        If ClientSocket.Connected = True Then
                            ' With field 1 "42" this sends "COMM15;42;1;", then reads the server's
                            ' answer by calling this routine again.
                            Dim CodiceConn11 As String = "COMM15;" & RitornoStringa(1) & ";" & 1 & ";"
                            ServerStream = ClientSocket.GetStream()
                            Dim outStream As Byte() = Encoding.ASCII.GetBytes(CodiceConn11)
                            ServerStream.Write(outStream, 0, outStream.Length)
                            ServerStream.Flush()
                            Ritardo(500)
                            Ricezione_ClientSock()
                        End If
                    Else
                        Ritardo(500)
                        Chiude_Sock()
                    End If

                ElseIf varCodice = "COMM17" Then 'Versione aggiornata
                    RitornoStringa = Split(returnData, ";")
                    Beep()
                    ' Field 1 "1" closes, shows field 2 and re-enables the login buttons if the
                    ' login form is visible; any other value closes, shows field 2 and ends the
                    ' application.
                    If RitornoStringa(1) = "1" Then
                        Chiude_Sock()
                        MessageBox.Show(RitornoStringa(2), "Cycles Navigator", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        OnLineAutorizzato = 2
                        If FLogin.Visible = True Then
                            FLogin.BtnOnLine.Visible = True
                            FLogin.BtnOffLine.Visible = True
                        End If
                    Else
                        Chiude_Sock()
                        MessageBox.Show(RitornoStringa(2), "Cycles Navigator", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End
                    End If

                ElseIf varCodice = "COMM25" Then 'MESSAGGIO DAL SERVER
                    ' The whole raw message is passed on and split again there.
                    Messaggio_dal_Server_con_Azione(returnData)

                ElseIf varCodice = "COMM19" Then
                    'RICEZIONE AVVISO AGGIORNAMENTO CON RICHIESTA DI CLICK PER USCIRE E SCARICARE
                    Aggiorna_Cycles(returnData)

                ElseIf varCodice = "COMM20" Then 'RiCHIESTA Configurazioni dfa Caricare al Server
                    Invio_Configurazioni_al_Server()

                ElseIf varCodice = "COMM29" Then  'Dico di Aggiornare
                    RitornoStringa = Split(returnData, ";")
                    ' The refresh runs only when BloccoAvvio is False and field 1 equals 1.
                    If BloccoAvvio = False And RitornoStringa(1) = 1 Then Procedure_di_Aggiornamento_Form_da_Aggiornamento_Storico()

                ElseIf varCodice = "COMM31" Then  'RICEZIONE DATI SOTT CARICATI
                    RitornoStringa = Split(returnData, ";")

                End If
            End If
        End If
        ' Runs on every call, whatever was or wasn't received, so pending window messages are
        ' processed.
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Field 1 and field 2 are shown with a blank line between them, and field 3 selects the
    ''' action: 0 only shows the text, 1 also closes the socket, 2 also closes the socket and ends
    ''' the program. Any exception, such as a message with too few fields, is swallowed after the
    ''' beep. Example: "COMM25;A;B;1;" shows "A", a blank line and "B", then closes the socket.
    ''' </summary>
    Public Sub Messaggio_dal_Server_con_Azione(ByVal Dato As String)
        Try
            Dim RitornoStringa() As Object
            RitornoStringa = Split(Dato, ";")
            Beep()
            Select Case RitornoStringa(3)
                Case 0 'Solo MessageBox
                    MessageBox.Show(RitornoStringa(1) & vbCrLf & vbCrLf & RitornoStringa(2), "Cycles Navigator 3 - Messaggio dal Server", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case 1 'Messagge Box e Chiusura Connessione
                    MessageBox.Show(RitornoStringa(1) & vbCrLf & vbCrLf & RitornoStringa(2), "Cycles Navigator 3 - Messaggio dal Server", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Chiude_Sock()

                Case 2 'Messagge Box e Chiusura Connessione e uscita dal programma
                    MessageBox.Show(RitornoStringa(1) & vbCrLf & vbCrLf & RitornoStringa(2), "Cycles Navigator 3 - Messaggio dal Server", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Chiude_Sock()
                    End

            End Select
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Sends one COMM21 message per form from 1 to QtFormBattl, each listing QtaDatiBattlForm
    ''' entries as "index-value" joined by ";". Example: form 2 with values x and y gives
    ''' "COMM21;DATIBATTL2;1-x;2-y".
    ''' </summary>
    Public Sub Invio_Configurazioni_al_Server()
        Dim StrDatiBattl As String = ""
        For ContaForm As Single = 1 To CSng(QtFormBattl)
            StrDatiBattl = "DATIBATTL" & ContaForm & ";"
            For ContaCar As Single = 1 To MVariabili.QtaDatiBattlForm
                StrDatiBattl = StrDatiBattl & ContaCar & "-" & MVariabili.DatiBattlForm(ContaForm, ContaCar)
                ' The empty Then branch leaves out the separator after the last entry, so the
                ' message has no trailing ";".
                If ContaCar = MVariabili.QtaDatiBattlForm Then
                Else
                    StrDatiBattl = StrDatiBattl & ";"
                End If
            Next ContaCar
            ' The COMM21 prefix is added after the body is built, and the whole string is rebuilt
            ' for each form.
            StrDatiBattl = "COMM21;" & StrDatiBattl
            ServerStream = ClientSocket.GetStream()
            Dim outStream As Byte() = Encoding.ASCII.GetBytes(StrDatiBattl)
            ServerStream.Write(outStream, 0, outStream.Length)
            ServerStream.Flush()
            Ritardo(1500)
        Next ContaForm

    End Sub


    ''' <summary>
    ''' Shows field 2 as a yes/no question; both answers close the socket and end the program, and
    ''' Yes first opens a web page with Process.Start.
    ''' </summary>
    Public Sub Aggiorna_Cycles(ByVal Dato As String)
        Dim RitornoStringa() As Object
        RitornoStringa = Split(Dato, ";")
        Beep()

        Dim MySelection As DialogResult = MessageBox.Show(RitornoStringa(2), "Cycles Navigator", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If MySelection = Windows.Forms.DialogResult.Yes Then
            Chiude_Sock()
            Process.Start("http://www.vendor-site.example/default.asp?pag=Cycles%20Navigator")
            End
        Else
            Chiude_Sock()
            End
        End If

    End Sub

    ''' <summary>
    ''' Reloads the latest SQL records into the history, refreshes FStorico if it is open, then
    ''' refreshes each matching MDI child in turn.
    ''' </summary>
    Public Sub Procedure_di_Aggiornamento_Form_da_Aggiornamento_Storico()
        Carica_Ultimi_Record_Sql()
        Aggiorna_Storico_con_Ultimi_Record_da_Sql()

        Dim MyChild As Form

        For Each MyChild In Application.OpenForms
            ' FStorico is refreshed at most once, because the loop stops at the first match.
            If MyChild.Name = "FStorico" Then
                FStorico.Carica_Msf_Storico()
                Exit For
            End If
        Next

        Dim ContaChild As Integer
        For ContaChild = 0 To FMdi.MdiChildren.Length - 1
            MyChild = FMdi.MdiChildren(ContaChild)
            ' Substring(1, 5) takes the characters after the first one, so "FBattl3" gives
            ' "Battl".
            If MyChild.Name.Substring(1, 5) = "Battl" Then
                ' The label shows Col(11) while that child's refresh runs and is set back to
                ' Col(0) afterwards.
                CType(MyChild, FBattl).LblLedAgg.BackColor = Col(11)
                Ritardo(100)
                CType(MyChild, FBattl).Procedura_da_Aggiornamento_Storico()
                CType(MyChild, FBattl).LblLedAgg.BackColor = Col(0)
            End If
        Next ContaChild

    End Sub


End Module
