Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Looks doctors up.</summary>
    Public Class DoctorBLL
        ''' <summary>The doctors that meet the criteria, by name; an empty list when none does.</summary>
        Public Function Retrieve(criteria As Criteria) As List(Of DoctorDto)
            Dim command As New MySqlCommand()
            command.CommandText = "SELECT DOCODE, DOCNAME FROM DOCTOR" & criteria.ToWhereClause(command) & " ORDER BY DOCNAME, DOCODE"
            Dim doctors As New List(Of DoctorDto)
            For Each row As DataRow In GetTable(command).Rows
                doctors.Add(New DoctorDto With {.DoCode = row("DOCODE"), .DocName = row("DOCNAME")})
            Next
            Return doctors
        End Function
    End Class
End Namespace
