Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Runs parameterised SQL on the EMR database that the "EMR" connection string of the
    ''' configuration names.
    ''' </summary>
    Friend Module DataAccess
        Private Function OpenConnection() As MySqlConnection
            Dim connection As New MySqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString)
            connection.Open()
            Return connection
        End Function

        Friend Function GetTable(command As MySqlCommand) As DataTable
            Using connection As MySqlConnection = OpenConnection()
                command.Connection = connection
                Dim table As New DataTable
                Using adapter As New MySqlDataAdapter(command)
                    adapter.Fill(table)
                End Using
                Return table
            End Using
        End Function

        Friend Function Execute(command As MySqlCommand) As Integer
            Using connection As MySqlConnection = OpenConnection()
                command.Connection = connection
                Return command.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Adds "AND column = value", the value as a parameter, when the value is not empty.</summary>
        Friend Sub AddFilter(command As MySqlCommand, column As String, value As Object)
            If value Is Nothing OrElse value.ToString() = "" Then Return
            Dim name As String = "@Filter" & command.Parameters.Count
            command.CommandText &= " AND " & column & " = " & name
            command.Parameters.AddWithValue(name, value)
        End Sub
    End Module
End Namespace
