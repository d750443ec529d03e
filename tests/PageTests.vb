''' <summary>The page's jobs over HTTP, on the hosted page, with rows of each test's own.</summary>
Public Class PageTests
    ''' <summary>
    ''' xUnit builds a new PageTests for each test, so each test gets its own signed-in client.
    ''' </summary>
    Private ReadOnly client As HttpClient = SignedInClient()

    <Fact>
    Public Sub OpeningASavedHistoryShowsEveryFieldAndEnablesPrint()
        Dim patient As String = NewId("P"), consultant As String = AddDoctor("Dr. Consultant"), preparer As String = AddDoctor("Dr. Preparer")
        ' One history row with every field filled and prepared by preparer; the consultant is only
        ' the visit's doctor.
        Sql("INSERT INTO ADMISSIONHISTORY (PT_NO, VSC_SLNO, AHC_PTYPE, AHC_COMPLAINTS, AHC_DIAGNOSIS, AHC_HISTORY, AHN_RESPIRATION, " &
            "AHN_TEMPRATURE, AHN_PULSE, AHN_SBP, AHN_DBP, AHN_WEIGHT, AHC_EXAM, AHC_ISOLATION, AHC_VITALSIGN, AHC_ACTIVITY, AHC_DIET, " &
            "AHN_COST, AHC_PLAN, AHC_PDOCODE) VALUES (@p0, 'V1', 'OP', 'Chest pain', 'Angina', 'Smoker', 18, 98.4, 80, 120, 80, 70, " &
            "'Normal', 'Nil', 'Q4H', 'As tolerated', 'Regular', 2500, 'Observe', @p1)", patient, preparer)

        Dim html As String = client.GetStringAsync(PageUrl("Pt_No=" & patient & "&VisitNo=V1&DoCode=" & consultant & "&OPIP=OP")).Result

        ' Values pair with ids by position: hdnPreparedDocode gets the preparer's code,
        ' txtPrepared its name from the DOCTOR join, and txtConsulted the name of the DoCode
        ' doctor.
        Assert.Equal({"Chest pain", "Angina", "Smoker", "18", "98.4", "80", "120", "80", "70", "Normal", "2500", "Observe", preparer, "Dr. Preparer", "Dr. Consultant"},
                     {"txtComplaints", "txtDiagnosis", "txtHistory", "txtRR", "txtTEMP", "txtPULSE", "txtSBP", "txtDBP", "txtWEIGHT", "txtGeneral",
                      "txtApprCost", "txtCarePlan", "hdnPreparedDocode", "txtPrepared", "txtConsulted"}.Select(Function(id) Field(html, id)))
        ' These four are drop-downs, so the selected option is read instead of the value.
        Assert.Equal({"Nil", "Q4H", "As tolerated", "Regular"}, {"txtIsolation", "txtVitalSigns", "txtActivity", "txtDiet"}.Select(Function(id) Selected(html, id)))
        ' Fails if a disabled attribute follows the button's id within the same tag.
        Assert.DoesNotMatch("id=""btnShowPrint""[^>]*disabled", html)
    End Sub

    <Fact>
    Public Sub OpeningAnOpVisitBuildsTheFormFromTheConsultationAndTheLatestVitals()
        Dim patient As String = NewId("P"), doctor As String = AddDoctor("Dr. Op"), withOriginal As String = NewId("I"), plain As String = NewId("I")
        ' The first code has an original ICD code and the second has none, so both ways a
        ' diagnosis is shown get checked.
        Sql("INSERT INTO ICDMASTER (ICD_CODE, ICD_DESC, ICC_ORGICDCODE) VALUES (@p0, 'Pneumonia', 'J18.9'), (@p1, 'Asthma', NULL)", withOriginal, plain)
        ' @key keeps the LAST_INSERT_ID of the consultation so the diagnoses and notes attach to
        ' it. The plain code is level 2 type 0 and the other is level 1 type 1, so ordering by
        ' level puts Pneumonia first.
        Sql("INSERT INTO OPCONSULT (PT_NO, VSC_SLNO, DOCODE, OPN_OTHERDIAGNOSIS) VALUES (@p0, 'V1', @p3, 'Dehydration'); SET @key = LAST_INSERT_ID(); " &
            "INSERT INTO OPDIAGNOSIS (OPN_KEY, PT_NO, ICD_CODE, ICD_TYPE, ICD_LEVEL) VALUES (@key, @p0, @p1, 0, 2), (@key, @p0, @p2, 1, 1); " &
            "INSERT INTO OPCONSULTDETAIL (OPN_KEY, EDC_REPKEY, EDC_REMARKS) VALUES (@key, 'COMPLAINT', 'Fever'), (@key, 'FOLLOWUP', 'Cough'), " &
            "(@key, 'PRESENTINGCOMPLAINT', 'Since Monday'), (@key, 'LOCALEXAM', 'Crepitations'), (@key, 'TREATMENTPLAN', 'Antibiotics')",
            patient, plain, withOriginal, doctor)
        ' The newest of the three readings is all zeros; the expected values are the second day's,
        ' so the zero row is passed over.
        Sql("INSERT INTO VITALS (PT_NO, ENT_DATE, RESPIRATION, PULSE, TEMPERATURE, SBP, DBP, WEIGHT) VALUES " &
            "(@p0, '2026-01-01 08:00', 16, 70, 98, 110, 70, 60), (@p0, '2026-01-02 08:00', 22, 104, 101.5, 140, 90, 61), " &
            "(@p0, '2026-01-03 08:00', 0, 0, 0, 0, 0, 0)", patient)

        Dim html As String = client.GetStringAsync(PageUrl("Pt_No=" & patient & "&VisitNo=V1&DoCode=" & doctor & "&OPIP=OP")).Result

        ' Type 1 shows as "? ", and the original code J18.9 replaces the ICD code when one exists;
        ' the plain code shows itself. The other diagnosis comes last, and every line ends with a
        ' line feed.
        Assert.Equal("? J18.9 - Pneumonia" & vbLf & plain & " - Asthma" & vbLf & "Dehydration" & vbLf, Field(html, "txtDiagnosis"))
        ' COMPLAINT and FOLLOWUP notes both go to complaints in the order written; each other note
        ' key fills one box.
        Assert.Equal({"Fever" & vbLf & "Cough" & vbLf, "Since Monday" & vbLf, "Crepitations" & vbLf, "Antibiotics" & vbLf},
                     {"txtComplaints", "txtHistory", "txtGeneral", "txtCarePlan"}.Select(Function(id) Field(html, id)))
        Assert.Equal({"22", "104", "101.5", "140", "90", "61"}, {"txtRR", "txtPULSE", "txtTEMP", "txtSBP", "txtDBP", "txtWEIGHT"}.Select(Function(id) Field(html, id)))
        Assert.Equal("Dr. Op", Field(html, "txtConsulted"))
    End Sub

    <Fact>
    Public Sub OpeningAnIpAdmissionTakesTheIpDiagnosisAndTheAdmissionsVitals()
        Dim patient As String = NewId("P"), admission As String = NewId("IP"), doctor As String = AddDoctor("Dr. Ward"), code As String = NewId("I")
        Sql("INSERT INTO ICDMASTER (ICD_CODE, ICD_DESC) VALUES (@p0, 'Anaemia')", code)
        Sql("INSERT INTO IPCONSULT (IP_NO, PT_NO, DOCODE, IPN_OTHERDIAGNOSIS) VALUES (@p0, @p1, @p2, 'Malnutrition'); " &
            "INSERT INTO IPDIAGNOSIS (IPN_KEY, PT_NO, DOCODE, ICD_CODE, ICD_TYPE, ICD_LEVEL) VALUES (LAST_INSERT_ID(), @p1, @p2, @p3, 1, 1)",
            admission, patient, doctor, code)
        ' The day-three reading has no IP_NO and the day-four one is all zeros, so only the
        ' day-two reading of the admission qualifies.
        Sql("INSERT INTO VITALS (PT_NO, IP_NO, ENT_DATE, RESPIRATION, PULSE, TEMPERATURE, SBP, DBP, WEIGHT) VALUES " &
            "(@p0, @p1, '2026-01-02 08:00', 19, 90, 99.5, 100, 60, 48), (@p0, NULL, '2026-01-03 08:00', 30, 30, 30, 30, 30, 30), " &
            "(@p0, @p1, '2026-01-04 08:00', 0, 0, 0, 0, 0, 0)", patient, admission)

        Dim html As String = client.GetStringAsync(PageUrl("Pt_No=" & patient & "&IPno=" & admission & "&VisitNo=V2&DoCode=" & doctor & "&OPIP=IP")).Result

        ' The code has no original ICD code, so it shows itself, with the "? " of type 1.
        Assert.Equal("? " & code & " - Anaemia" & vbLf & "Malnutrition" & vbLf, Field(html, "txtDiagnosis"))
        Assert.Equal({"19", "90", "99.5", "100", "60", "48"}, {"txtRR", "txtPULSE", "txtTEMP", "txtSBP", "txtDBP", "txtWEIGHT"}.Select(Function(id) Field(html, id)))
    End Sub

    Private Shared Function Form(complaints As String, diagnosis As String, cost As String, preparer As String) As Dictionary(Of String, String)
        ' The apostrophe in the history checks that quotes survive saving and reloading.
        Return New Dictionary(Of String, String) From {{"txtComplaints", complaints}, {"txtDiagnosis", diagnosis}, {"txtHistory", "It's old"},
            {"txtRR", "18"}, {"txtTEMP", "98.6"}, {"txtApprCost", cost}, {"hdnPreparedDocode", preparer}, {"txtDiet", "Specific"}}
    End Function

    ''' <summary>
    ''' Each row spoils one field in turn: empty complaints, a diagnosis of one space, a negative
    ''' cost, then no preparer; the last value is the expected warning.
    ''' </summary>
    <Theory>
    <InlineData("", "Angina", "100", "D", "Present Complaints cannot be empty")>
    <InlineData("Pain", " ", "100", "D", "Assessment/Diagnosis cannot be empty")>
    <InlineData("Pain", "Angina", "-5", "D", "Enter valid amount for approximate cost")>
    <InlineData("Pain", "Angina", "100", "", "Select Prepared Doctor")>
    Public Sub SaveWarnsAndWritesNothingWhenAFieldIsMissing(complaints As String, diagnosis As String, cost As String, preparer As String, warning As String)
        Dim patient As String = NewId("P"), doctor As String = AddDoctor("Dr. Save")
        Dim query As String = "Pt_No=" & patient & "&VisitNo=V1&DoCode=" & doctor & "&OPIP=OP&visitDate=05/03/2026"

        Dim response As String = Save(client, query, Form(complaints, diagnosis, cost, preparer))

        ' The page answers with a script call whose text must match exactly, spacing included.
        Assert.Contains("ShowError('Warning','" & warning & "');", response)
        ' No row for the visit shows that nothing was written.
        Assert.Equal(0, New OpConsultBLL().GetAdmissionHistory(patient, "V1", "OP").Rows.Count)
    End Sub

    <Fact>
    Public Sub SaveWritesTheHistoryAndASecondSaveUpdatesIt()
        Dim patient As String = NewId("P"), doctor As String = AddDoctor("Dr. Save"), preparer As String = AddDoctor("Dr. Writer")
        Dim query As String = "Pt_No=" & patient & "&VisitNo=V1&DoCode=" & doctor & "&OPIP=OP&visitDate=05/03/2026"

        Dim first As String = Save(client, query, Form("Patient's pain", "Angina", "1500", preparer))
        ' The same patient, visit and OP make SaveAdmissionHistory's ON DUPLICATE KEY UPDATE
        ' rewrite the first row.
        Dim second As String = Save(client, query, Form("Pain again", "Unstable angina", "1750.5", preparer))

        Assert.Contains("ShowError('Info', 'Data saved successfully');", first)
        Assert.Contains("ShowError('Info', 'Data saved successfully');", second)
        Dim rows As DataTable = New OpConsultBLL().GetAdmissionHistory(patient, "V1", "OP")
        Assert.Equal(1, rows.Rows.Count)
        Dim row As DataRow = rows.Rows(0)
        Assert.Equal({"Pain again", "Unstable angina", "It's old", "Specific", "Dr. Writer"},
                     {row("AHC_COMPLAINTS"), row("AHC_DIAGNOSIS"), row("AHC_HISTORY"), row("AHC_DIET"), row("PreParedDoc")})
        Assert.Equal({1750.5, 18.0, 98.6}, {row("AHN_COST"), row("AHN_RESPIRATION"), row("AHN_TEMPRATURE")})
        ' 05/03/2026 in the query is read day first, as 5 March 2026.
        Assert.Equal(New Date(2026, 3, 5), row("VISITDATE"))
        Assert.Equal("It's old", Field(client.GetStringAsync(PageUrl(query)).Result, "txtHistory"))
    End Sub

    <Fact>
    Public Sub OpeningWithNobodySignedInGoesToSignInAndComesBack()
        Dim patient As String = NewId("P"), doctor As String = AddDoctor("Dr. Session")
        Dim address As String = PageUrl("Pt_No=" & patient & "&VisitNo=V1&DoCode=" & doctor & "&OPIP=OP")
        ' A client with its own cookies and no session; HttpClient follows redirects, so
        ' RequestMessage shows the final address.
        Dim browser As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})

        Dim signIn As HttpResponseMessage = browser.GetAsync(address).Result
        Assert.Equal("/Login.aspx", signIn.RequestMessage.RequestUri.AbsolutePath)
        Assert.DoesNotContain("txtComplaints", signIn.Content.ReadAsStringAsync().Result)

        Dim form As New FormUrlEncodedContent({New KeyValuePair(Of String, String)("UserID", "nurse")})
        ' Posting to the sign-in address keeps its ReturnUrl, so the sign-in page stores the user
        ' and redirects back; the cookie container carries the new session.
        Dim back As HttpResponseMessage = browser.PostAsync(signIn.RequestMessage.RequestUri, form).Result
        Assert.Equal(address, back.RequestMessage.RequestUri.ToString())
        Assert.Equal("Dr. Session", Field(back.Content.ReadAsStringAsync().Result, "txtConsulted"))
    End Sub

    <Fact>
    Public Sub AnExceptionOnOpeningIsWrittenToTheLogFile()
        ' A doctor code that no row has, which makes opening the page raise a null-reference
        ' exception.
        Dim missing As String = NewId("NOBODY")
        ' AddToLogFile writes Logs/ErrorLog.txt under the application's base directory, which is
        ' read here under src.
        Dim logFile As String = IO.Path.Combine(Root, "src", "Logs", "ErrorLog.txt")

        ' Only the log is checked, so the response itself is ignored.
        client.GetStringAsync(PageUrl("Pt_No=P&VisitNo=V&DoCode=" & missing & "&OPIP=OP")).Wait()

        ' The entry names the method, the exception message and the requested path with its query.
        Assert.Contains("Method : LoadAdmissionHistory , Exception: Object reference not set to an instance of an object Exception Path : " &
                        "/EMR/AdmissionHistory.aspx?Pt_No=P&VisitNo=V&DoCode=" & missing & "&OPIP=OP", IO.File.ReadAllText(logFile))
    End Sub
End Class
