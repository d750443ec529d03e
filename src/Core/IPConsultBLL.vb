Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>In-patient consultations.</summary>
    Public Class IPConsultBLL
        ''' <summary>The doctor's latest consultation of the admission; an empty one when there is none.</summary>
        Public Function GetIPConsultation(ipNo As String, ptNo As String, doCode As String) As IPConsultDto
            ' Ordering by IPN_KEY descending with LIMIT 1 keeps only the highest key of the
            ' admission, patient and doctor, which is the latest consultation.
            Dim command As New MySqlCommand("SELECT IPN_KEY, IPN_OTHERDIAGNOSIS FROM IPCONSULT " &
                "WHERE IP_NO = @IpNo AND PT_NO = @PtNo AND DOCODE = @DoCode ORDER BY IPN_KEY DESC LIMIT 1")
            command.Parameters.AddWithValue("@IpNo", ipNo)
            command.Parameters.AddWithValue("@PtNo", ptNo)
            command.Parameters.AddWithValue("@DoCode", doCode)
            ' Starts with OpnKey 0 and empty text; when the query finds no row the loop never runs
            ' and this empty consultation is returned.
            Dim consultation As New IPConsultDto
            For Each row As DataRow In GetTable(command).Rows
                consultation.OpnKey = row("IPN_KEY")
                consultation.IPOthrDiagnosis = row("IPN_OTHERDIAGNOSIS")
            Next
            Return consultation
        End Function
    End Class
End Namespace
