Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>An in-patient consultation; OpnKey 0 when there is none.</summary>
    Public Class IPConsultDto
        Public Property OpnKey As Integer
        Public Property IPOthrDiagnosis As String = ""
    End Class
End Namespace
