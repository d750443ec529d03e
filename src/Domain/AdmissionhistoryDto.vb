Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' One admission history of a patient's visit, as the Admission History page saves it. The
    ''' AHN_ properties are numbers, the AHC_ ones text; the record is keyed by PT_NO, VSC_SLNO and
    ''' AHC_PTYPE (OP or IP).
    ''' </summary>
    Public Class AdmissionhistoryDto
        Public Property PT_NO As String = ""
        Public Property VSC_SLNO As String = ""
        Public Property VisitDate As Date
        Public Property AHC_PTYPE As String = ""
        Public Property AHC_COMPLAINTS As String = ""
        Public Property AHC_DIAGNOSIS As String = ""
        Public Property AHC_HISTORY As String = ""
        Public Property AHN_RESPIRATION As Double
        Public Property AHN_TEMPRATURE As Double
        Public Property AHN_PULSE As Double
        Public Property AHN_SBP As Double
        Public Property AHN_DBP As Double
        Public Property AHN_WEIGHT As Double
        Public Property AHC_EXAM As String = ""
        Public Property AHC_ISOLATION As String = ""
        Public Property AHC_VITALSIGN As String = ""
        Public Property AHC_ACTIVITY As String = ""
        Public Property AHC_DIET As String = ""
        Public Property AHN_COST As Double
        Public Property AHC_PLAN As String = ""
        Public Property AHC_PDOCODE As String = ""
    End Class
End Namespace
