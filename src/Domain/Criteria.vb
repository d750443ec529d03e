Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Conditions of a look-up: each is a column, an SQL operator (=, LIKE, ...) and a value that
    ''' travels as a parameter. A condition is joined to the one before it by its join word
    ''' (AND or OR), AND when the word is empty.
    ''' </summary>
    Public Class Criteria
        Private ReadOnly conditions As New List(Of Tuple(Of String, String, Object, String))

        Public Sub Add(field As String, [operator] As String, value As Object, join As String)
            conditions.Add(Tuple.Create(field, [operator], value, join))
        End Sub

        ''' <summary>The WHERE clause of the conditions, adding their values to the command.</summary>
        Public Function ToWhereClause(command As DbCommand) As String
            If conditions.Count = 0 Then Return ""
            Dim clause As New StringBuilder(" WHERE ")
            For index As Integer = 0 To conditions.Count - 1
                Dim condition = conditions(index)
                If index > 0 Then clause.Append(If(condition.Item4 = "", " AND ", " " & condition.Item4 & " "))
                Dim parameter As DbParameter = command.CreateParameter()
                parameter.ParameterName = "@Criteria" & index
                parameter.Value = If(condition.Item3, DBNull.Value)
                command.Parameters.Add(parameter)
                clause.Append(condition.Item1 & " " & condition.Item2 & " " & parameter.ParameterName)
            Next
            Return clause.ToString()
        End Function
    End Class
End Namespace
