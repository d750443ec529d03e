Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Out-patient consultations, their notes, and the admission histories.</summary>
    Public Class OpConsultBLL
        Private Shared ReadOnly HistoryColumns As String() = {"PT_NO", "VSC_SLNO", "VISITDATE", "AHC_PTYPE",
            "AHC_COMPLAINTS", "AHC_DIAGNOSIS", "AHC_HISTORY", "AHN_RESPIRATION", "AHN_TEMPRATURE", "AHN_PULSE",
            "AHN_SBP", "AHN_DBP", "AHN_WEIGHT", "AHC_EXAM", "AHC_ISOLATION", "AHC_VITALSIGN", "AHC_ACTIVITY",
            "AHC_DIET", "AHN_COST", "AHC_PLAN", "AHC_PDOCODE"}

        ''' <summary>
        ''' Writes the history of the patient's visit; a second save of the same patient, visit and
        ''' OP/IP updates it. True when a row was written.
        ''' </summary>
        Public Function SaveAdmissionHistory(history As AdmissionhistoryDto) As Boolean
            Dim command As New MySqlCommand()
            Dim updates As New List(Of String)
            For Each column As String In HistoryColumns
                ' The dto's properties bear the columns' names.
                command.Parameters.AddWithValue("@" & column, CallByName(history, column, CallType.Get))
                If Array.IndexOf({"PT_NO", "VSC_SLNO", "AHC_PTYPE"}, column) < 0 Then updates.Add(column & " = VALUES(" & column & ")")
            Next
            command.CommandText = "INSERT INTO ADMISSIONHISTORY (" & String.Join(", ", HistoryColumns) & ") VALUES (@" &
                String.Join(", @", HistoryColumns) & ") ON DUPLICATE KEY UPDATE " & String.Join(", ", updates)
            Return Execute(command) > 0
        End Function

        ''' <summary>The saved history of the visit, with the name of the doctor who prepared it as PreParedDoc.</summary>
        Public Function GetAdmissionHistory(ptNo As String, visitNo As String, opIp As String) As DataTable
            Dim command As New MySqlCommand("SELECT A.*, D.DOCNAME AS PreParedDoc FROM ADMISSIONHISTORY A " &
                "LEFT JOIN DOCTOR D ON D.DOCODE = A.AHC_PDOCODE " &
                "WHERE A.PT_NO = @PtNo AND A.VSC_SLNO = @VisitNo AND A.AHC_PTYPE = @OpIp")
            command.Parameters.AddWithValue("@PtNo", ptNo)
            command.Parameters.AddWithValue("@VisitNo", visitNo)
            command.Parameters.AddWithValue("@OpIp", opIp)
            Return GetTable(command)
        End Function

        ''' <summary>
        ''' The doctor's latest consultation of the patient's visit; cancel, when given, is the
        ''' cancel flag it must have. An empty consultation when there is none.
        ''' </summary>
        Public Function GetOpConsultation(visitNo As String, ptNo As String, doCode As String, cancel As String) As OpConsultDto
            Dim command As New MySqlCommand("SELECT OPN_KEY, OPN_OTHERDIAGNOSIS FROM OPCONSULT " &
                "WHERE VSC_SLNO = @VisitNo AND PT_NO = @PtNo AND DOCODE = @DoCode")
            command.Parameters.AddWithValue("@VisitNo", visitNo)
            command.Parameters.AddWithValue("@PtNo", ptNo)
            command.Parameters.AddWithValue("@DoCode", doCode)
            AddFilter(command, "OPN_CANCEL", cancel)
            command.CommandText &= " ORDER BY OPN_KEY DESC LIMIT 1"
            Dim consultation As New OpConsultDto
            For Each row As DataRow In GetTable(command).Rows
                consultation.OpnKey = row("OPN_KEY")
                consultation.OtherDiagnosis = row("OPN_OTHERDIAGNOSIS")
            Next
            Return consultation
        End Function

        ''' <summary>The consultation's notes (EDC_REPKEY, EDC_REMARKS) in the order they were written.</summary>
        Public Function GetComplaintsAndHistory(opnKey As Integer) As DataTable
            Dim command As New MySqlCommand("SELECT EDC_REPKEY, EDC_REMARKS FROM OPCONSULTDETAIL WHERE OPN_KEY = @OpnKey ORDER BY EDC_SLNO")
            command.Parameters.AddWithValue("@OpnKey", opnKey)
            Return GetTable(command)
        End Function
    End Class
End Namespace
