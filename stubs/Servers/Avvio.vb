' Avvio.vb - punto di ingresso dei server STAND-IN (solo per esecuzioni locali e test):
' (English: entry point of the stand-in servers, for local runs and tests.)
'   StubServers.exe sql <database.sqlite> [porta, predefinita 49156]   -> finto SQL Server su SQLite
'   StubServers.exe licenza [porta, predefinita 2100]                  -> finto server licenze (rifiuta sempre)
' Ascoltano solo su 127.0.0.1 e restano attivi finche' il processo non viene terminato.
Imports System.Threading

Module Avvio

    Function Main(argomenti As String()) As Integer
        If argomenti.Length >= 2 AndAlso argomenti(0).ToLowerInvariant() = "sql" Then
            Dim porta = If(argomenti.Length >= 3, CInt(argomenti(2)), 49156)
            If Environment.GetEnvironmentVariable("STUB_VERBOSO") = "1" Then ServerSql.Verboso = True
            Dim s = ServerSql.Avvia(argomenti(1), porta)
            Console.WriteLine("Server SQL di prova in ascolto su 127.0.0.1:" & s.Porta & " (database SQLite " & argomenti(1) & ")")
        ElseIf argomenti.Length >= 1 AndAlso argomenti(0).ToLowerInvariant() = "licenza" Then
            Dim porta = If(argomenti.Length >= 2, CInt(argomenti(1)), 2100)
            Dim s = ServerLicenza.Avvia(porta)
            Console.WriteLine("Server licenze di prova in ascolto su 127.0.0.1:" & s.Porta & " (rifiuta sempre)")
        Else
            Console.Error.WriteLine("Uso: StubServers.exe sql <database.sqlite> [porta]   oppure   StubServers.exe licenza [porta]")
            Return 2
        End If
        Console.Out.Flush()
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

End Module
