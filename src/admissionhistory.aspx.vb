Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Web
Imports System.Web.HttpContext
Imports System.Web.UI
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Text

Partial Class EMR_AdmissionHistory
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Lets a doctor record the admission history for one patient visit, identified by query-string
    ''' values such as Pt_no, VisitNo, OPIP, DoCode and IPno. On the first request it fills the form
    ''' from a saved record. When there is no saved record, it drafts the text from the outpatient
    ''' or inpatient consultation, its coded diagnoses, its remarks and the latest vitals. The save
    ''' button posts back to Save, which checks four required fields, copies every field into an
    ''' AdmissionhistoryDto and passes it to OpConsultBLL. All user messages are sent as client
    ''' script through RunScript and call a client-side ShowError function. Exceptions from loading
    ''' and saving are logged and are not rethrown.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim genFun As New GenFunction
        ' CheckSession runs on every request, postbacks included, before any form data is read or
        ' loaded.
        genFun.CheckSession()
        ' The Load event fires before the button's click handler, so reloading on a postback would
        ' replace the user's edits before Save reads them.
        If IsPostBack = False Then
            LoadAdmissionHistory()
        End If
    End Sub
    ''' <summary>
    ''' The required-field checks run in a fixed order, and the first one that fails stops the save.
    ''' That check shows its warning and focuses the related input, so only one message appears per
    ''' attempt.
    ''' </summary>
    Sub Save()
        Dim genFun As New GenFunction
        Dim admsnobj As New AdmissionhistoryDto
        Dim opconsultationBLL As New OpConsultBLL
        Try

            If txtComplaints.Value.Trim = "" Then
                RunScript("ShowError('Warning','Present Complaints cannot be empty');")
                txtComplaints.Focus()
                Exit Sub
            End If
            If txtDiagnosis.Value.Trim = "" Then
                RunScript("ShowError('Warning','Assessment/Diagnosis cannot be empty');")
                txtDiagnosis.Focus()
                Exit Sub
            End If
            ' Val reads only the leading number, so "abc" or an empty box gives 0 and is rejected,
            ' while "12abc" gives 12 and passes.
            If Val(txtApprCost.Value) <= 0 Then
                RunScript("ShowError('Warning','Enter valid amount for approximate cost');")
                txtApprCost.Focus()
                Exit Sub
            End If
            ' The check uses the hidden doctor code, not the visible text box, so text in
            ' txtPrepared without a code still fails. Focus goes to the visible box because the
            ' hidden field cannot take focus.
            If hdnPreparedDocode.Value.Trim = "" Then
                RunScript("ShowError('Warning','Select Prepared Doctor');")
                txtPrepared.Focus()
                Exit Sub
            End If
            ' Patient, visit and OP/IP values come from the query string and not from the form, so
            ' the postback URL must still carry them.
            admsnobj.PT_NO = Request("Pt_no")
            admsnobj.VSC_SLNO = Request("VisitNo")
            genFun.ConvertToDate(Request("visitDate"), admsnobj.VisitDate, "dd/MM/yyyy")
            admsnobj.AHC_PTYPE = Request("OPIP")
            admsnobj.AHC_COMPLAINTS = Me.txtComplaints.Value
            admsnobj.AHC_DIAGNOSIS = Me.txtDiagnosis.Value
            admsnobj.AHC_HISTORY = Me.txtHistory.Value
            ' Vitals go through Val as well, so a blank or non-numeric box is saved as 0.
            admsnobj.AHN_RESPIRATION = Val(Me.txtRR.Value)
            admsnobj.AHN_TEMPRATURE = Val(Me.txtTEMP.Value)
            admsnobj.AHN_PULSE = Val(Me.txtPULSE.Value)
            admsnobj.AHN_SBP = Val(Me.txtSBP.Value)
            admsnobj.AHN_DBP = Val(Me.txtDBP.Value)
            admsnobj.AHN_WEIGHT = Val(Me.txtWEIGHT.Value)
            admsnobj.AHC_EXAM = Me.txtGeneral.Value
            admsnobj.AHC_ISOLATION = txtIsolation.SelectedValue
            admsnobj.AHC_VITALSIGN = txtVitalSigns.SelectedValue
            admsnobj.AHC_ACTIVITY = txtActivity.SelectedValue
            admsnobj.AHC_DIET = txtDiet.SelectedValue
            admsnobj.AHN_COST = Val(txtApprCost.Value)
            admsnobj.AHC_PLAN = txtCarePlan.Value
            admsnobj.AHC_PDOCODE = hdnPreparedDocode.Value
            ' The print button is enabled twice: by script in the current browser page and by the
            ' server property, so it stays enabled on later postbacks.
            If opconsultationBLL.SaveAdmissionHistory(admsnobj) Then
                RunScript("ShowError('Info', 'Data saved successfully');$('#btnShowPrint').removeAttr('disabled');")
                btnShowPrint.Disabled = False
            Else
                RunScript("ShowError('Info', 'Failed to save');")
            End If
        Catch ex As Exception
            ' Only the log records the details; the user sees the same generic failure message as
            ' a failed save.
            genFun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message & " Exception Path : " + Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Info', 'Failed to save');")
        End Try

    End Sub
    ''' <summary>
    ''' Wraps the script in a jQuery ready handler when addScriptTag is True. Every caller on this
    ''' page uses the default False, so their scripts run as soon as the block is parsed.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag = True Then
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ' The key joins a timestamp to a random number. Several blocks registered in the same
        ' second then get different keys, because a block with a repeated key and type would not
        ' be added.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") + CStr(Rnd(1500)), Script, True)
    End Sub
    ''' <summary>
    ''' Chooses between a saved record and a drafted one. Draft values only fill the form and are
    ''' not stored until the user saves.
    ''' </summary>
    Sub LoadAdmissionHistory()
        Dim genFun As New GenFunction
        Dim dtHistory As New DataTable
        Dim opconsultationBLL As New OpConsultBLL
        Dim sb As New StringBuilder

        Dim docCrit As New Criteria
        Dim voDoctor As New DoctorDto
        Dim doctorBLL As New DoctorBLL
        Try

            docCrit.Add("DoCode", "=", Request("DoCode"), "")
            ' When no doctor matches DoCode, ElementAtOrDefault returns Nothing and reading
            ' DocName raises an exception. The Catch then logs it before any history is loaded.
            voDoctor = doctorBLL.Retrieve(docCrit).ElementAtOrDefault(0)
            txtConsulted.Value = voDoctor.DocName.ToString()

            ' Only the first returned row is used, even if more rows exist.
            dtHistory = opconsultationBLL.GetAdmissionHistory(Request("Pt_No"), Request("VisitNo"), Request("OPIP"))

            If dtHistory.Rows.Count > 0 Then
                btnShowPrint.Disabled = False
                ' Appending "" turns a DBNull column into an empty string, so null columns show as
                ' blank boxes.
                txtComplaints.Value = dtHistory.Rows(0)("AHC_COMPLAINTS") & ""
                txtDiagnosis.Value = dtHistory.Rows(0)("AHC_DIAGNOSIS") & ""
                txtHistory.Value = dtHistory.Rows(0)("AHC_HISTORY") & ""

                txtRR.Value = dtHistory.Rows(0)("AHN_RESPIRATION") & ""
                txtTEMP.Value = dtHistory.Rows(0)("AHN_TEMPRATURE") & ""
                txtPULSE.Value = dtHistory.Rows(0)("AHN_PULSE") & ""
                txtSBP.Value = dtHistory.Rows(0)("AHN_SBP") & ""
                txtDBP.Value = dtHistory.Rows(0)("AHN_DBP") & ""
                txtWEIGHT.Value = dtHistory.Rows(0)("AHN_WEIGHT") & ""
                txtGeneral.Value = dtHistory.Rows(0)("AHC_EXAM") & ""
                txtIsolation.SelectedValue = dtHistory.Rows(0)("AHC_ISOLATION") & ""
                txtVitalSigns.SelectedValue = dtHistory.Rows(0)("AHC_VITALSIGN") & ""
                txtActivity.SelectedValue = dtHistory.Rows(0)("AHC_ACTIVITY") & ""
                txtDiet.SelectedValue = dtHistory.Rows(0)("AHC_DIET") & ""

                txtApprCost.Value = dtHistory.Rows(0)("AHN_COST") & ""
                txtCarePlan.Value = dtHistory.Rows(0)("AHC_PLAN") & ""
                hdnPreparedDocode.Value = dtHistory.Rows(0)("AHC_PDOCODE") & ""
                txtPrepared.Value = dtHistory.Rows(0)("PreParedDoc") & ""

            Else

                ' No saved record exists, so the form is drafted from consultation data according
                ' to OPIP. Any OPIP value other than "OP" or "IP" leaves the form empty.
                Dim diagnosisBLL As New DiagnosisBLL
                Dim objOpconDto As New OpConsultDto
                If Request("OPIP") = "OP" Then
                    objOpconDto = opconsultationBLL.GetOpConsultation(Request("VisitNo"), Request("pt_no"), Request("DoCode"), "N")
                    dtHistory = diagnosisBLL.LoadDiagnosis(Request("pt_no"), objOpconDto.OpnKey, "", "")
                    If dtHistory.Rows.Count > 0 Or objOpconDto.OtherDiagnosis.Trim.Length > 0 Then
                        ' Rows are ordered by ICD_LEVEL. Rows with ICD_TYPE 1 are prefixed with "?
                        ' ". The organisation code is used when present and ICD_CODE otherwise, so
                        ' code A with description B gives the line "A - B".
                        For Each dr As DataRow In dtHistory.Select("", "ICD_LEVEL")
                            If (dr("ICD_TYPE") = 1) Then
                                sb.Append("? ")

                            End If
                            If Not (IsDBNull(dr("ICC_ORGICDCODE"))) Then
                                sb.AppendLine(dr("ICC_ORGICDCODE") & " - " & dr("ICD_DESC"))
                            Else
                                sb.AppendLine(dr("ICD_CODE") & " - " & dr("ICD_DESC"))
                            End If

                        Next
                        ' Free-text other diagnosis is always added as the last line after the
                        ' coded entries.
                        sb.AppendLine(objOpconDto.OtherDiagnosis)
                    End If
                    ' The diagnosis box is assigned even when nothing was found, which leaves it
                    ' empty.
                    txtDiagnosis.Value = sb.ToString
                    sb.Clear()

                    Dim dtHistoryC As New DataTable
                    dtHistoryC = opconsultationBLL.GetComplaintsAndHistory(objOpconDto.OpnKey)

                    If dtHistoryC.Rows.Count > 0 Then
                        ' Remarks are sorted by report key into separate boxes: FOLLOWUP and
                        ' COMPLAINT go to complaints, and PRESENTINGCOMPLAINT, LOCALEXAM and
                        ' TREATMENTPLAN go to history, exam and plan. Each box gets one line per
                        ' remark.
                        For Each dr As DataRow In dtHistoryC.Select("edc_repkey in ('FOLLOWUP','COMPLAINT')", "")
                            sb.AppendLine(dr("EDC_REMARKS"))
                        Next
                        txtComplaints.Value = sb.ToString
                        sb.Clear()
                        For Each dr As DataRow In dtHistoryC.Select("edc_repkey in ('PRESENTINGCOMPLAINT')", "")
                            sb.AppendLine(dr("EDC_REMARKS"))
                        Next
                        txtHistory.Value = sb.ToString
                        sb.Clear()
                        For Each dr As DataRow In dtHistoryC.Select("edc_repkey in ('LOCALEXAM')", "")
                            sb.AppendLine(dr("EDC_REMARKS"))
                        Next
                        txtGeneral.Value = sb.ToString
                        sb.Clear()
                        For Each dr As DataRow In dtHistoryC.Select("edc_repkey in ('TREATMENTPLAN')", "")
                            sb.AppendLine(dr("EDC_REMARKS"))
                        Next
                        txtCarePlan.Value = sb.ToString
                        sb.Clear()
                    End If

                    Dim vitalsBLL As New VitalsBLL
                    Dim dt As New DataTable
                    dt = vitalsBLL.RetrieveByVisitDateinRightPanel(Request("pt_no"), 10, DateTime.MinValue)
                    If dt.Rows.Count > 0 Then
                        ' Rows with every reading at zero are skipped. The newest remaining row by
                        ' ENT_DATE fills all six boxes, so a zero reading within that row still
                        ' shows as 0.
                        Dim vitals As DataRow() = dt.Select("TEMPERATURE<>0 or PULSE<>0 or RESPIRATION<>0 or SBP<>0 or DBP<>0 or WEIGHT<>0", "ENT_DATE desc")
                        If vitals.Length > 0 Then
                            txtRR.Value = vitals(0)("RESPIRATION") & ""
                            txtPULSE.Value = vitals(0)("PULSE") & ""
                            txtTEMP.Value = vitals(0)("TEMPERATURE") & ""
                            txtSBP.Value = vitals(0)("SBP") & ""
                            txtDBP.Value = vitals(0)("DBP") & ""
                            txtWEIGHT.Value = vitals(0)("WEIGHT") & ""
                        End If
                    End If

                ElseIf Request("OPIP") = "IP" Then
                    Dim ipconsultBLL As New IPConsultBLL
                    Dim ipdiagnosisBLL As New IpDiagnosisBLL
                    Dim objIPDto As New IPConsultDto
                    ' Unlike the OP branch, this branch drafts only the diagnosis and vitals.
                    ' Complaints, history, exam and care plan stay blank.
                    objIPDto = ipconsultBLL.GetIPConsultation(Request("IPno"), Request("pt_no"), Request("DoCode"))
                    dtHistory = ipdiagnosisBLL.LoadDiagnosis(Request("pt_no"), objIPDto.OpnKey, Nothing, "", "", "")

                    If dtHistory.Rows.Count > 0 Or objIPDto.IPOthrDiagnosis.Trim.Length > 0 Then
                        For Each dr As DataRow In dtHistory.Select("", "ICD_LEVEL")
                            If (dr("ICD_TYPE") = 1) Then
                                sb.Append("? ")

                            End If
                            If Not (IsDBNull(dr("ICC_ORGICDCODE"))) Then
                                sb.AppendLine(dr("ICC_ORGICDCODE") & " - " & dr("ICD_DESC"))
                            Else
                                sb.AppendLine(dr("ICD_CODE") & " - " & dr("ICD_DESC"))
                            End If

                        Next
                        sb.AppendLine(objIPDto.IPOthrDiagnosis)
                    End If
                    txtDiagnosis.Value = sb.ToString
                    sb.Clear()

                    Dim vitalsBLL As New VitalsBLL
                    Dim dt As New DataTable
                    ' The query-string lookup ignores case, so "IPNO" reads the same value as
                    ' "IPno" above.
                    dt = vitalsBLL.RetrieveVitalsPanicAlertIP(Request("IPNO"))
                    If dt.Rows.Count > 0 Then
                        Dim vitals As DataRow() = dt.Select("TEMPERATURE<>0 or PULSE<>0 or RESPIRATION<>0 or SBP<>0 or DBP<>0 or WEIGHT<>0", "ENT_DATE desc")
                        If vitals.Length > 0 Then
                            txtRR.Value = vitals(0)("RESPIRATION") & ""
                            txtPULSE.Value = vitals(0)("PULSE") & ""
                            txtTEMP.Value = vitals(0)("TEMPERATURE") & ""
                            txtSBP.Value = vitals(0)("SBP") & ""
                            txtDBP.Value = vitals(0)("DBP") & ""
                            txtWEIGHT.Value = vitals(0)("WEIGHT") & ""
                        End If
                    End If
                End If
            End If


        Catch ex As Exception
            ' Load failures are only logged, and the page still renders with whatever fields were
            ' filled before the exception.
            genFun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message & " Exception Path : " + Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

    Protected Sub btSave_ServerClick(sender As Object, e As EventArgs) Handles btSave.ServerClick
        Save()
    End Sub
End Class
