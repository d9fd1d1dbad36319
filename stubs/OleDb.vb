' Stand-in for the Jet OLE DB provider (System.Data.OleDb does not work under Mono): the
' archive named by "data source" in the connection string is a SQLite database, opened through
' Mono.Data.Sqlite. An archive that does not exist yet is created from the SQL script of the same
' name beside it (C3System1.mdb from C3System1.sql). As in OLE DB, "?" binds by position: the
' names given to the parameters are not used.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace OleDb

    Public Class OleDbConnection

        Public Property ConnectionString As String
        Friend Sqlite As SqliteConnection
        Friend Comandi As New List(Of SqliteCommand)

        Public Sub Open()
            Dim Percorso As String = ""
            For Each Parte As String In Split(ConnectionString, ";")
                Dim Coppia() As String = Split(Parte, "=", 2)
                If Coppia.Length = 2 AndAlso Trim(Coppia(0)).ToLowerInvariant() = "data source" Then Percorso = Trim(Coppia(1))
            Next
            Percorso = Percorso.Replace("\"c, Path.DirectorySeparatorChar)
            Dim Nuovo As Boolean = Not File.Exists(Percorso)
            ' Write-ahead log: as in Jet, a reader left open does not stop a write on another
            ' connection.
            Sqlite = New SqliteConnection("Data Source=" & Percorso & ";Journal Mode=WAL")
            Sqlite.Open()
            If Nuovo Then
                Using Crea As New SqliteCommand(File.ReadAllText(Path.ChangeExtension(Percorso, ".sql")), Sqlite)
                    Crea.ExecuteNonQuery()
                End Using
            End If
        End Sub

        ''' <summary>Ends the statements of the connection too, so that no lock is left behind.</summary>
        Public Sub Close()
            For Each Cmd As SqliteCommand In Comandi
                Cmd.Dispose()
            Next
            Comandi.Clear()
            If Sqlite IsNot Nothing Then Sqlite.Close()
        End Sub

    End Class

    Public Class OleDbParameterCollection
        Friend Valori As New List(Of Object)

        Public Sub AddWithValue(ByVal Nome As String, ByVal Valore As Object)
            Valori.Add(Valore)
        End Sub
    End Class

    Public Class OleDbCommand

        Public Property CommandText As String
        Public Property CommandType As System.Data.CommandType = System.Data.CommandType.Text
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal Testo As String, ByVal Conn As OleDbConnection)
            CommandText = Testo
            Connection = Conn
        End Sub

        Private Function Comando() As SqliteCommand
            Dim Cmd As New SqliteCommand(CommandText, Connection.Sqlite)
            Connection.Comandi.Add(Cmd)
            For Each Valore As Object In Parameters.Valori
                Cmd.Parameters.Add(New SqliteParameter With {.Value = Valore})
            Next
            Return Cmd
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Comando().ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Comando().ExecuteNonQuery()
        End Function

    End Class

    Public Class OleDbDataReader

        Private ReadOnly Lettore As SqliteDataReader

        Friend Sub New(ByVal Lettore As SqliteDataReader)
            Me.Lettore = Lettore
        End Sub

        Public Function Read() As Boolean
            Return Lettore.Read()
        End Function

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Lettore.HasRows
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Nome As String) As Object
            Get
                Return Lettore(Nome)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Indice As Integer) As Object
            Get
                Return Lettore(Indice)
            End Get
        End Property

        Public Sub Close()
            Lettore.Close()
        End Sub

    End Class

End Namespace
