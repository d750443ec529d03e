Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>An out-patient consultation; OpnKey 0 when there is none.</summary>
    Public Class OpConsultDto
        Public Property OpnKey As Integer
        Public Property OtherDiagnosis As String = ""
    End Class
End Namespace
