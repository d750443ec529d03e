''' <summary>
''' The doctor look-up of the Admission History page's Prepared By box
''' (EMR/DoctorLookup.ashx?term=...): the doctors whose name holds the term, as JSON items with
''' the name as label and value, and the doctor's code.
''' </summary>
Public Class EMR_DoctorLookup
    Implements IHttpHandler

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim docCrit As New Criteria
        docCrit.Add("DocName", "LIKE", "%" & context.Request("term") & "%", "")
        Dim doctors = New DoctorBLL().Retrieve(docCrit).Select(Function(doctor) New With {
            .label = doctor.DocName, .value = doctor.DocName, .code = doctor.DoCode})
        context.Response.ContentType = "application/json"
        context.Response.Write(New JavaScriptSerializer().Serialize(doctors.ToList()))
    End Sub
End Class
