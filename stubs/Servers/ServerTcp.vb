' ServerTcp.vb - base dei due STAND-IN di server (licenze e SQL), solo per esecuzioni locali e test.
' (English: the listening part shared by the two stand-in servers for local runs and tests.)
' Ascolta su 127.0.0.1 e serve ogni cliente in un thread di sfondo suo.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public MustInherit Class ServerTcp

    Private ascoltatore As TcpListener
    Private fermato As Boolean = False
    Private ReadOnly clienti As New List(Of TcpClient)

    Public ReadOnly Property Porta As Integer
        Get
            Return CType(ascoltatore.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    ''' <summary>Serve un cliente fino alla sua chiusura; la connessione viene poi chiusa qui.</summary>
    Protected MustOverride Sub ServiCliente(cliente As TcpClient)

    ''' <summary>Avvia l'ascolto su 127.0.0.1:porta (0 = porta libera qualsiasi) in un thread di sfondo.</summary>
    Protected Sub Ascolta(porta As Integer, nome As String)
        ascoltatore = New TcpListener(IPAddress.Loopback, porta)
        ' permette di riavviare subito sulla stessa porta (socket chiusi in TIME_WAIT)
        ascoltatore.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        ascoltatore.Start()
        Dim filoAscolto As New Thread(AddressOf CicloAscolto)
        filoAscolto.IsBackground = True
        filoAscolto.Name = nome
        filoAscolto.Start()
    End Sub

    Public Sub Ferma()
        fermato = True
        Try
            ascoltatore.Stop()
        Catch
        End Try
        SyncLock clienti
            For Each c In clienti
                Try
                    c.Close()
                Catch
                End Try
            Next
            clienti.Clear()
        End SyncLock
    End Sub

    Private Sub CicloAscolto()
        Do While Not fermato
            Dim cliente As TcpClient
            Try
                cliente = ascoltatore.AcceptTcpClient()
            Catch
                Exit Do
            End Try
            SyncLock clienti
                clienti.Add(cliente)
            End SyncLock
            Dim t As New Thread(Sub()
                                    Try
                                        ServiCliente(cliente)
                                    Finally
                                        Try
                                            cliente.Close()
                                        Catch
                                        End Try
                                        SyncLock clienti
                                            clienti.Remove(cliente)
                                        End SyncLock
                                    End Try
                                End Sub)
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

End Class
