Imports System.Configuration
Imports Npgsql

''' <summary>
''' Direct access to the test database, for setting up and checking what the page stored.
''' </summary>
Public Module Database
    Public Function Scalar(sql As String) As Object
        Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("BloodBank").ConnectionString)
            connection.Open()
            Using command As New NpgsqlCommand(sql, connection)
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Execute(sql As String)
        Scalar(sql)
    End Sub
End Module
