' Stand-in for System.Data.OleDb with SQL Server's SQLNCLI11 provider, which don't run here: hands on to SQLite through Mono.Data.Sqlite.
Namespace OleDb
    Public Class OleDbConnection
        Implements IDisposable
        Friend Connection As Mono.Data.Sqlite.SqliteConnection
        Public Sub New(ConnectionString As String)
            ' Unlike OleDbConnection, which passes the whole string, Provider included, to OLE DB,
            ' this stub drops everything up to the first semicolon and gives the rest to SQLite.
            Connection = New Mono.Data.Sqlite.SqliteConnection(ConnectionString.Substring(ConnectionString.IndexOf(";") + 1))
        End Sub
        Public Sub Open()
            Connection.Open()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Dispose()
        End Sub
    End Class
    Public Class OleDbCommand
        Implements IDisposable
        Private Command As Mono.Data.Sqlite.SqliteCommand
        Public ReadOnly Parameters As Mono.Data.Sqlite.SqliteParameterCollection
        Public Sub New(Sql As String, Connection As OleDbConnection)
            Command = New Mono.Data.Sqlite.SqliteCommand(Sql, Connection.Connection)
            Parameters = Command.Parameters
        End Sub
        Public Function ExecuteReader() As OleDbDataReader
            Dim Reader = Command.ExecuteReader()
            Return New OleDbDataReader With {.Reader = Reader, .HasRows = Reader.HasRows}
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
            Command.Dispose()
        End Sub
    End Class
    Public Class OleDbDataReader
        Implements IDisposable
        Friend Reader As Mono.Data.Sqlite.SqliteDataReader
        Public HasRows As Boolean
        Default Public ReadOnly Property Item(Name As String) As Object
            Get
                Return Reader(Name)
            End Get
        End Property
        Public Function Read() As Boolean
            Return Reader.Read()
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
            Reader.Dispose()
        End Sub
    End Class
End Namespace
