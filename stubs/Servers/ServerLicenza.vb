' ServerLicenza.vb - STAND-IN del server licenze, solo per esecuzioni locali e test.
' (English: stand-in licence server for local runs and tests - it always refuses.)
' Non e' il server reale: ascolta su 127.0.0.1 e RIFIUTA SEMPRE ogni richiesta.
' Protocollo (lato client in src/MSocket.vb): il client invia "COMM11;utente;password;release;"
' e legge dopo ~100 ms i byte disponibili. Qui si risponde subito, in una sola scrittura, con
' "COMM17;1;<testo di rifiuto>;". Non si invia mai COMM12. "COMM18;" chiude la connessione.
' Altri messaggi vengono ignorati.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class ServerLicenza
    Inherits ServerTcp

    Public Const TestoRifiuto As String = "Licenza non valida: server di prova, nessuna autorizzazione."

    ''' <summary>Avvia l'ascolto su 127.0.0.1:porta (0 = porta libera qualsiasi) in un thread di sfondo.</summary>
    Public Shared Function Avvia(porta As Integer) As ServerLicenza
        Dim s As New ServerLicenza()
        s.Ascolta(porta, "ServerLicenza")
        Return s
    End Function

    Protected Overrides Sub ServiCliente(cliente As TcpClient)
        Try
            cliente.NoDelay = True
            Dim flusso = cliente.GetStream()
            Dim buffer(4095) As Byte
            Dim accumulo As String = ""
            Do
                Dim letti = flusso.Read(buffer, 0, buffer.Length)
                If letti <= 0 Then Exit Do
                accumulo &= Encoding.UTF8.GetString(buffer, 0, letti)
                Dim chiudere As Boolean = False
                ' Si esaminano i messaggi riconosciuti; il resto viene scartato.
                Do
                    Dim i11 = accumulo.IndexOf("COMM11")
                    Dim i18 = accumulo.IndexOf("COMM18")
                    If i11 < 0 AndAlso i18 < 0 Then
                        ' tiene solo una coda corta, nel caso un codice arrivi spezzato
                        If accumulo.Length > 5 Then accumulo = accumulo.Substring(accumulo.Length - 5)
                        Exit Do
                    End If
                    If i11 >= 0 AndAlso (i18 < 0 OrElse i11 < i18) Then
                        Dim risposta = Encoding.UTF8.GetBytes("COMM17;1;" & TestoRifiuto & ";")
                        flusso.Write(risposta, 0, risposta.Length)
                        flusso.Flush()
                        accumulo = accumulo.Substring(i11 + 6)
                    Else
                        chiudere = True
                        Exit Do
                    End If
                Loop
                If chiudere Then Exit Do
            Loop
        Catch
            ' connessione interrotta dal client: nulla da fare
        End Try
    End Sub

End Class
