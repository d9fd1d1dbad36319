Imports System.Data.SqlClient
Module MSql
    ''' <summary>
    ''' A single connection shared by this module: it is opened by Connette_Sql, read through by
    ''' Scarica_Dati_Sql_RealTime and closed by Chiude_Sql.
    ''' </summary>
    Public Cnn As New SqlConnection
    ''' <summary>
    ''' Becomes True only after Open succeeds and is reset to False in Chiude_Sql.
    ''' </summary>
    Dim SqlRTConn As Boolean = False

    ''' <summary>
    ''' Both timers start at 500 ms even if the connection failed, because Connette_Sql catches its
    ''' own errors and only shows a message.
    ''' </summary>
    Public Sub Avvia_Scarico_Sql_Quotazioni_Sottostanti_Realtime()
        Connette_Sql()
        Ritardo(500)
        FMdi.TmrQuoteSott.Interval = 500
        FMdi.TmrQuoteSott.Enabled = True
        FMdi.TmrDataOra.Interval = 500
        FMdi.TmrDataOra.Enabled = True
    End Sub

    Public Sub Connette_Sql()
        Dim SqlDB As String = "Cycles3"
        Dim SqlUser As String = "CyclesClient3"
        Dim SqlPass As String = "<SQL_PASSWORD>"
        Try
            ' Targets the SQLEXPRESS named instance on IPServer at port 49156.
            Cnn.ConnectionString = "Data Source=" & IPServer & "\SQLEXPRESS,49156;Initial Catalog=" & SqlDB & ";Persist Security Info=True;User ID=" & SqlUser & ";Password=" & SqlPass & ";"
            Cnn.Open()
            SqlRTConn = True
        Catch ex As Exception
            MessageBox.Show("Errore di Connessione al Server RealTime")
        End Try
    End Sub

    ''' <summary>
    ''' The timers are disabled before Close so no tick runs against the connection while it is
    ''' being closed.
    ''' </summary>
    Public Sub Chiude_Sql()
        FMdi.TmrQuoteSott.Enabled = False
        FMdi.TmrDataOra.Enabled = False
        SqlRTConn = False
        Cnn.Close()
        FMdi.TmrQuoteSott.Enabled = False
        FMdi.TmrDataOra.Enabled = False
    End Sub


    ''' <summary>
    ''' Exits at once when BloccoAltreIstanzeSql is True. Otherwise it copies rows of RealTime into
    ''' SotRT rows 0 to QtSot, stopping early when rows run out; columns 1 to 4 take SOTT, LAST,
    ''' VARIAZIONE and VOLUME, trimmed, and null fields keep their previous values.
    ''' </summary>
    Public Sub Scarica_Dati_Sql_RealTime()
        Dim DBTabRT As String = "RealTime"
        If BloccoAltreIstanzeSql = True Then Exit Sub

        Try

            Dim Istruzione As String = "SELECT * FROM " & DBTabRT
            Dim SqlComRT As New SqlCommand(Istruzione, Cnn)
            Using SqlReSotRT As SqlDataReader = SqlComRT.ExecuteReader()

            Dim ContatoreSot As Integer

            For ContatoreSot = 0 To MVariabili.QtSot
                If Not SqlReSotRT.Read() Then Exit For
                If Not IsDBNull(SqlReSotRT.Item("SOTT")) Then MVariabili.SotRT(ContatoreSot, 1) = Trim(SqlReSotRT.Item("SOTT"))
                If MVariabili.ImpInternaz = "US" Then
                    ' In the US setting commas become dots, so "12,5" is stored as "12.5".
                    If Not IsDBNull(SqlReSotRT.Item("LAST")) Then MVariabili.SotRT(ContatoreSot, 2) = Replace(Trim(SqlReSotRT.Item("LAST")), ",", ".")
                Else
                    If Not IsDBNull(SqlReSotRT.Item("LAST")) Then MVariabili.SotRT(ContatoreSot, 2) = Trim(SqlReSotRT.Item("LAST"))
                End If

                If MVariabili.ImpInternaz = "US" Then
                    If Not IsDBNull(SqlReSotRT.Item("VARIAZIONE")) Then MVariabili.SotRT(ContatoreSot, 3) = Replace(Trim(SqlReSotRT.Item("VARIAZIONE")), ",", ".")
                Else
                    If Not IsDBNull(SqlReSotRT.Item("VARIAZIONE")) Then MVariabili.SotRT(ContatoreSot, 3) = Trim(SqlReSotRT.Item("VARIAZIONE"))
                End If

                If Not IsDBNull(SqlReSotRT.Item("VOLUME")) Then MVariabili.SotRT(ContatoreSot, 4) = Trim(SqlReSotRT.Item("VOLUME"))
            Next ContatoreSot
            SqlReSotRT.Close()
            End Using

            ' ThreadSqlRealTime is cleared on both the success and the error path.
            FMdi.ThreadSqlRealTime = Nothing
        Catch ex As Exception
            FMdi.ThreadSqlRealTime = Nothing
        End Try

    End Sub

End Module
