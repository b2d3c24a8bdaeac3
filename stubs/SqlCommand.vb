' Stand-in for SQL Server's client SqlCommand, built in only with -p:SqlServerStandIn=true.
' Runs the T-SQL on the stand-in connection's SQLite catalog, turning SELECT TOP n ... into
' SELECT ... LIMIT n, which SQLite needs.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class SqlCommand
    Implements IDisposable
    Private ReadOnly Command As SqliteCommand

    Public Sub New(SQL As String, Connection As SqlConnection)
        SQL = Regex.Replace(SQL, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", "SELECT $2 LIMIT $1", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Command = New SqliteCommand(SQL, Connection.Connection)
    End Sub

    Public Property CommandTimeout As Integer
        Get
            Return Command.CommandTimeout
        End Get
        Set(Value As Integer)
            Command.CommandTimeout = Value
        End Set
    End Property

    Public ReadOnly Property Parameters As SqliteParameterCollection
        Get
            Return Command.Parameters
        End Get
    End Property

    Public Function ExecuteReader() As SqliteDataReader
        Return Command.ExecuteReader()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Command.Dispose()
    End Sub
End Class
