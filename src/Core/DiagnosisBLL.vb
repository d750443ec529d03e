Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>The ICD diagnoses of out-patient consultations.</summary>
    Public Class DiagnosisBLL
        ''' <summary>
        ''' The consultation's diagnoses (ICD_CODE, ICD_DESC, ICD_TYPE, ICD_LEVEL, ICC_ORGICDCODE) by
        ''' level; icdType and icdCode narrow them when given.
        ''' </summary>
        Public Function LoadDiagnosis(ptNo As String, opnKey As Integer, icdType As String, icdCode As String) As DataTable
            Dim command As New MySqlCommand("SELECT D.ICD_CODE, I.ICD_DESC, D.ICD_TYPE, D.ICD_LEVEL, I.ICC_ORGICDCODE " &
                "FROM OPDIAGNOSIS D JOIN ICDMASTER I ON I.ICD_CODE = D.ICD_CODE WHERE D.PT_NO = @PtNo AND D.OPN_KEY = @OpnKey")
            command.Parameters.AddWithValue("@PtNo", ptNo)
            command.Parameters.AddWithValue("@OpnKey", opnKey)
            AddFilter(command, "D.ICD_TYPE", icdType)
            AddFilter(command, "D.ICD_CODE", icdCode)
            command.CommandText &= " ORDER BY D.ICD_LEVEL, D.OPD_SLNO"
            Return GetTable(command)
        End Function
    End Class
End Namespace
