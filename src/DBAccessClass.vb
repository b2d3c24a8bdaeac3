' Runs SQL on SQL Server through its own client and hands back every row as a dictionary from
' column name to value. Parameters are bound by name; errors reach the caller.
Imports System.Data.SqlClient

Public Class DBAccessClass
    ''' <summary>One named value that QueryDB binds to the parameter of the same name.</summary>
    Public Class ParameterClass
        Public Name As String
        Public Value As Object

        Public Sub New(Name As String, Value As Object)
            Me.Name = Name
            Me.Value = Value
        End Sub
    End Class

    Public Parameters As New List(Of ParameterClass)
    ''' <summary>False keeps Parameters for the next query, as Form1 needs for its COUNT and rows.</summary>
    Private ClearParametersAfterQuery As Boolean

    Public Sub New(ClearParametersAfterQuery As Boolean)
        Me.ClearParametersAfterQuery = ClearParametersAfterQuery
    End Sub

    ''' <summary>
    ''' Opens a connection from ConnectionString when Connection is Nothing, runs SQL with every
    ''' parameter bound, and closes the connection afterwards unless KeepConnectionOpen is set.
    ''' </summary>
    Public Function QueryDB(SQL As String, ConnectionString As String, ByRef Connection As SqlConnection, KeepConnectionOpen As Boolean, TimeoutSeconds As Integer) As List(Of Dictionary(Of String, Object))
        Dim Table As New List(Of Dictionary(Of String, Object))
        If Connection Is Nothing Then
            Connection = New SqlConnection(ConnectionString)
            Connection.Open()
        End If
        Try
            Using Command As New SqlCommand(SQL, Connection)
                Command.CommandTimeout = TimeoutSeconds
                For Each Parameter As ParameterClass In Parameters
                    Command.Parameters.AddWithValue(Parameter.Name, Parameter.Value)
                Next
                Using Reader = Command.ExecuteReader()
                    While Reader.Read()
                        Dim Row As New Dictionary(Of String, Object)
                        For Index As Integer = 0 To Reader.FieldCount - 1
                            Row(Reader.GetName(Index)) = Reader.GetValue(Index)
                        Next
                        Table.Add(Row)
                    End While
                End Using
            End Using
            If ClearParametersAfterQuery Then Parameters.Clear()
        Finally
            If Not KeepConnectionOpen Then Connection.Close()
        End Try
        Return Table
    End Function
End Class
