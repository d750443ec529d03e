Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>The ICD diagnoses of in-patient consultations.</summary>
    Public Class IpDiagnosisBLL
        ''' <summary>
        ''' The consultation's diagnoses (ICD_CODE, ICD_DESC, ICD_TYPE, ICD_LEVEL, ICC_ORGICDCODE) by
        ''' level; the day they were entered, the doctor, icdType and icdCode narrow them when given.
        ''' </summary>
        Public Function LoadDiagnosis(ptNo As String, ipnKey As Integer, entDate As Date?, doCode As String, icdType As String, icdCode As String) As DataTable
            Dim command As New MySqlCommand("SELECT D.ICD_CODE, I.ICD_DESC, D.ICD_TYPE, D.ICD_LEVEL, I.ICC_ORGICDCODE " &
                "FROM IPDIAGNOSIS D JOIN ICDMASTER I ON I.ICD_CODE = D.ICD_CODE WHERE D.PT_NO = @PtNo AND D.IPN_KEY = @IpnKey")
            command.Parameters.AddWithValue("@PtNo", ptNo)
            command.Parameters.AddWithValue("@IpnKey", ipnKey)
            If entDate.HasValue Then AddFilter(command, "DATE(D.ENT_DATE)", entDate.Value.Date)
            AddFilter(command, "D.DOCODE", doCode)
            AddFilter(command, "D.ICD_TYPE", icdType)
            AddFilter(command, "D.ICD_CODE", icdCode)
            command.CommandText &= " ORDER BY D.ICD_LEVEL, D.IPD_SLNO"
            Return GetTable(command)
        End Function
    End Class
End Namespace
