' Stand-in for SQL Server and its client's SqlConnection, built in only with -p:SqlServerStandIn=true.
' The server is this machine; each catalog is a SQLite file <Initial Catalog>.sqlite in the program's
' folder, attached as the schema dbo so [dbo].[PrintLog] resolves. SQLite does the work.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Public Class SqlConnection
    Friend Connection As SqliteConnection
    Private ReadOnly Server As String
    Private ReadOnly Catalog As String

    Public Sub New(ConnectionString As String)
        Dim Builder As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
        Server = CStr(Builder("Data Source"))
        Catalog = CStr(Builder("Initial Catalog"))
    End Sub

    Public Sub Open()
        If Not {"localhost", ".", "(local)", Environment.MachineName}.Contains(Server, StringComparer.OrdinalIgnoreCase) Then
            Throw New InvalidOperationException("A network-related error occurred while establishing a connection to SQL Server. The server """ & Server & """ was not found or was not accessible.")
        End If
        Dim CatalogFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Catalog & ".sqlite")
        If Not IO.File.Exists(CatalogFile) Then Throw New InvalidOperationException("Cannot open database """ & Catalog & """ requested by the login.")
        Connection = New SqliteConnection("Data Source=:memory:")
        Connection.Open()
        Using Attach As New SqliteCommand("ATTACH DATABASE @File AS dbo", Connection)
            Attach.Parameters.AddWithValue("@File", CatalogFile)
            Attach.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Close()
        If Connection IsNot Nothing Then Connection.Close()
    End Sub
End Class
