Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>The vital signs of patients, newest first.</summary>
    Public Class VitalsBLL
        Private Const VitalColumns As String = "SELECT RESPIRATION, PULSE, TEMPERATURE, SBP, DBP, WEIGHT, ENT_DATE FROM VITALS "

        ''' <summary>The patient's latest count vitals; only those of visitDate's day unless it is Date.MinValue.</summary>
        Public Function RetrieveByVisitDateinRightPanel(ptNo As String, count As Integer, visitDate As Date) As DataTable
            Dim command As New MySqlCommand(VitalColumns & "WHERE PT_NO = @PtNo")
            command.Parameters.AddWithValue("@PtNo", ptNo)
            If visitDate <> Date.MinValue Then AddFilter(command, "DATE(ENT_DATE)", visitDate.Date)
            command.CommandText &= " ORDER BY ENT_DATE DESC, VIT_SLNO DESC LIMIT @Count"
            command.Parameters.AddWithValue("@Count", count)
            Return GetTable(command)
        End Function

        ''' <summary>The vitals taken during the admission.</summary>
        Public Function RetrieveVitalsPanicAlertIP(ipNo As String) As DataTable
            Dim command As New MySqlCommand(VitalColumns & "WHERE IP_NO = @IpNo ORDER BY ENT_DATE DESC, VIT_SLNO DESC")
            command.Parameters.AddWithValue("@IpNo", ipNo)
            Return GetTable(command)
        End Function
    End Class
End Namespace
