Imports System.Configuration
Imports Npgsql

''' <summary>
''' Direct access to the test database, for setting up and checking what the page stored.
''' </summary>
Public Module Database
    Public Function Scalar(sql As String, ParamArray values() As Object) As Object
        Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("BloodBank").ConnectionString)
            connection.Open()
            Using command As New NpgsqlCommand(sql, connection)
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("p" & i, values(i))
                Next
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Execute(sql As String)
        Scalar(sql)
    End Sub
End Module
