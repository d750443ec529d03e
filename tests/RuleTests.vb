''' <summary>The look-ups and rules that the page's jobs rest on, run on the database directly.</summary>
Public Class RuleTests
    <Fact>
    Public Sub DoctorsAreFoundByTheCriteriaInNameOrderAndAnUnknownCodeGivesAnEmptyList()
        Dim tag As String = NewId("Q")
        ' Zeta is added before Alpha, so name order differs from insertion order and the first
        ' assertion can tell the two apart.
        Dim zeta As String = AddDoctor("Dr. Zeta " & tag), alpha As String = AddDoctor("Dr. Alpha " & tag)
        Dim byName As New Criteria, byCodes As New Criteria, unknown As New Criteria
        ' Only this run's doctors carry the tag, so the LIKE pattern matches just the two added
        ' here.
        byName.Add("DocName", "LIKE", "%" & tag & "%", "")
        byCodes.Add("DoCode", "=", zeta, "")
        ' The first condition has an empty joiner and later ones carry theirs, here OR, so either
        ' code matches.
        byCodes.Add("DoCode", "=", alpha, "OR")
        ' No doctor was given the tag as a code, so this criterion matches nothing.
        unknown.Add("DoCode", "=", tag, "")

        Assert.Equal({alpha, zeta}, New DoctorBLL().Retrieve(byName).Select(Function(doctor) doctor.DoCode))
        Assert.Equal({"Dr. Alpha " & tag, "Dr. Zeta " & tag}, New DoctorBLL().Retrieve(byCodes).Select(Function(doctor) doctor.DocName))
        Assert.Empty(New DoctorBLL().Retrieve(unknown))
    End Sub

    <Fact>
    Public Sub TheOpConsultationIsTheDoctorsLatestUncancelledOneOrAnEmptyOne()
        Dim patient As String = NewId("P"), doctor As String = NewId("D")
        ' Two live rows for this doctor come first, then a cancelled one, then a live row of
        ' another doctor that must never be picked.
        Sql("INSERT INTO OPCONSULT (PT_NO, VSC_SLNO, DOCODE, OPN_OTHERDIAGNOSIS, OPN_CANCEL) VALUES " &
            "(@p0, 'V1', @p1, 'first', 'N'), (@p0, 'V1', @p1, 'second', 'N'), (@p0, 'V1', @p1, 'cancelled', 'Y'), (@p0, 'V1', 'OTHER', 'other', 'N')", patient, doctor)
        Dim bll As New OpConsultBLL

        ' With flag N the cancelled row is skipped, and of the two live rows the later inserted
        ' one wins.
        Assert.Equal("second", bll.GetOpConsultation("V1", patient, doctor, "N").OtherDiagnosis)
        ' An empty flag drops the cancel filter, so the last row, the cancelled one, is returned.
        Assert.Equal("cancelled", bll.GetOpConsultation("V1", patient, doctor, "").OtherDiagnosis)
        Dim none As OpConsultDto = bll.GetOpConsultation("V2", patient, doctor, "N")
        ' A visit with no rows still gives an object, with key 0 and empty text rather than
        ' Nothing.
        Assert.Equal((0, ""), (none.OpnKey, none.OtherDiagnosis))
        Dim ipNone As IPConsultDto = New IPConsultBLL().GetIPConsultation("NONE", patient, doctor)
        Assert.Equal((0, ""), (ipNone.OpnKey, ipNone.IPOthrDiagnosis))
    End Sub

    <Fact>
    Public Sub DiagnosesAreTheConsultationsOwnByLevelWithTheOriginalCodeOrNull()
        Dim patient As String = NewId("P"), first As String = NewId("I"), second As String = NewId("I")
        ' Only the second code has an original code, so the expected column reads null and then
        ' text.
        Sql("INSERT INTO ICDMASTER (ICD_CODE, ICD_DESC, ICC_ORGICDCODE) VALUES (@p0, 'First', NULL), (@p1, 'Second', 'ORG')", first, second)
        ' Key 900002 is another consultation, and its row must not appear under 900001.
        Sql("INSERT INTO OPDIAGNOSIS (OPN_KEY, PT_NO, ICD_CODE, ICD_TYPE, ICD_LEVEL) VALUES (900001, @p0, @p2, 0, 2), (900001, @p0, @p1, 1, 1), " &
            "(900002, @p0, @p1, 0, 1); INSERT INTO IPDIAGNOSIS (IPN_KEY, PT_NO, DOCODE, ICD_CODE, ICD_TYPE, ICD_LEVEL, ENT_DATE) VALUES " &
            "(900001, @p0, 'D', @p2, 0, 2, '2026-01-01'), (900001, @p0, 'D', @p1, 1, 1, '2026-01-02')", patient, first, second)

        For Each rows As DataTable In {New DiagnosisBLL().LoadDiagnosis(patient, 900001, "", ""),
                                       New IpDiagnosisBLL().LoadDiagnosis(patient, 900001, Nothing, "", "", "")}
            ' Rows come by level ascending, first at level 1 before second at level 2, even though
            ' they were inserted the other way round.
            Assert.Equal({first, second}, rows.Rows.Cast(Of DataRow).Select(Function(row) row("ICD_CODE")))
            Assert.Equal({1, 0}, rows.Rows.Cast(Of DataRow).Select(Function(row) row("ICD_TYPE")))
            Assert.Equal({DBNull.Value, "ORG"}, rows.Rows.Cast(Of DataRow).Select(Function(row) row("ICC_ORGICDCODE")))
        Next
        ' Passing "0" as the type keeps only the type-0 row, which holds the second code.
        Assert.Equal(second, New DiagnosisBLL().LoadDiagnosis(patient, 900001, "0", "").Rows.Cast(Of DataRow).Single()("ICD_CODE"))
        ' Only the second code's row was entered on the given day for doctor D.
        Assert.Equal(second, New IpDiagnosisBLL().LoadDiagnosis(patient, 900001, New Date(2026, 1, 1), "D", "", "").Rows.Cast(Of DataRow).Single()("ICD_CODE"))
    End Sub

    <Fact>
    Public Sub NotesComeInTheOrderTheyWereWritten()
        ' Keys fall between 800000 and 899999, clear of the diagnosis keys, but they can repeat
        ' across runs, so the delete comes first.
        Dim key As Integer = 800000 + CInt(Date.Now.Ticks Mod 100000)
        Sql("DELETE FROM OPCONSULTDETAIL WHERE OPN_KEY = @p0; INSERT INTO OPCONSULTDETAIL (OPN_KEY, EDC_REPKEY, EDC_REMARKS) VALUES " &
            "(@p0, 'FOLLOWUP', 'one'), (@p0, 'COMPLAINT', 'two'), (@p0, 'LOCALEXAM', 'three')", key)

        ' Sorting on report key would give COMPLAINT, FOLLOWUP, LOCALEXAM, so the expected
        ' insertion order shows that no such sort is applied.
        Assert.Equal({"one", "two", "three"}, New OpConsultBLL().GetComplaintsAndHistory(key).Rows.Cast(Of DataRow).Select(Function(row) row("EDC_REMARKS")))
    End Sub

    <Fact>
    Public Sub VitalsComeNewestFirstForThePatientOrTheAdmission()
        Dim patient As String = NewId("P"), admission As String = NewId("IP")
        ' The last row belongs to another patient, and its admission number only begins with this
        ' one, so it must match neither look-up.
        Sql("INSERT INTO VITALS (PT_NO, IP_NO, ENT_DATE, PULSE) VALUES (@p0, NULL, '2026-01-01 08:00', 1), (@p0, @p1, '2026-01-03 08:00', 3), " &
            "(@p0, NULL, '2026-01-02 20:00', 2), (@p0, @p1, '2026-01-02 08:00', 4), ('OTHER', CONCAT(@p1, 'X'), '2026-01-09', 9)", patient, admission)
        Dim vitals As New VitalsBLL
        Dim pulses = Function(rows As DataTable) rows.Rows.Cast(Of DataRow).Select(Function(row) CInt(row("PULSE")))

        ' Across all the patient's rows, newest first: 3 on the third day, then 2 at 20:00 and 4
        ' at 08:00 on the second day, then 1.
        Assert.Equal({3, 2, 4, 1}, pulses(vitals.RetrieveByVisitDateinRightPanel(patient, 10, Date.MinValue)))
        ' The second argument caps the count, so only the two newest remain.
        Assert.Equal({3, 2}, pulses(vitals.RetrieveByVisitDateinRightPanel(patient, 2, Date.MinValue)))
        ' A given date keeps only that day's rows, still newest first.
        Assert.Equal({2, 4}, pulses(vitals.RetrieveByVisitDateinRightPanel(patient, 10, New Date(2026, 1, 2))))
        ' Only rows that carry the admission number count, so the two without one drop out.
        Assert.Equal({3, 4}, pulses(vitals.RetrieveVitalsPanicAlertIP(admission)))
    End Sub

    <Fact>
    Public Sub ConvertToDateReadsTheFormatAndLeavesTheDateOnBadText()
        Dim value As Date = New Date(2000, 1, 1)
        Dim genFun As New GenFunction

        ' The text is a valid date but in another format, so the call fails.
        Assert.False(genFun.ConvertToDate("2026-03-05", value, "dd/MM/yyyy"))
        Assert.False(genFun.ConvertToDate(Nothing, value, "dd/MM/yyyy"))
        ' Both failed calls leave the passed-in date unchanged.
        Assert.Equal(New Date(2000, 1, 1), value)
        Assert.True(genFun.ConvertToDate("05/03/2026", value, "dd/MM/yyyy"))
        ' The format reads the day first, so 05/03 means day 5 of month 3.
        Assert.Equal(New Date(2026, 3, 5), value)
    End Sub
End Class
