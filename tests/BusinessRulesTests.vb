''' <summary>The rules of the business classes, on a new database made from the schema and TestData.sql.</summary>
Public Class BusinessRulesTests
    ''' <summary>
    ''' Runs once before any test in this class. It points the shared DataAccess.ConnectionString at
    ''' a new temporary SQLite file and executes the schema and test data as one batch, so every
    ''' business class used here reads that file.
    ''' </summary>
    Shared Sub New()
        Dim file As String = Path.GetTempFileName()
        DataAccess.ConnectionString = "Data Source=" & file
        Using con As New SqliteConnection(DataAccess.ConnectionString), cmd As New SqliteCommand(IO.File.ReadAllText("Schema.sql") & IO.File.ReadAllText("TestData.sql"), con)
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Returns one column's values as strings in row order. A null cell becomes an empty string.
    ''' </summary>
    Private Shared Function Column(dt As DataTable, name As String) As String()
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) r(name).ToString()).ToArray()
    End Function

    <Fact>
    Public Sub ResultGroupsKeepTheDateLimitWholeDaysAndNoneWithoutDates()
        Dim bll As New LabResultBLL
        ' MinValue for both dates matches the '0001-01-01' branch of DataAccess.DateLimit, so
        ' every sub-test of the patient comes back, sorted by group and then by sub-test.
        Dim all As DataTable = bll.GetLabResultGroup("TEST1", DateTime.MinValue, DateTime.MinValue, "M")
        Assert.Equal({"TPD1.1", "TPD1.2", "TPD2.1"}, Column(all, "tsc_pdcodesub"))
        Assert.Equal({"TG1", "TG1", "TG2"}, Column(all, "Pg_code"))
        Assert.Equal("Total Cholesterol", all.Rows(0)("PDC_DESC"))
        ' Using the same day at both ends still keeps a result collected later that day, because
        ' date() drops the time before BETWEEN compares.
        Dim oneDay As DataTable = bll.GetLabResultGroup("TEST1", #2/1/2026#, #2/1/2026#, "M")
        Assert.Equal({"TPD2.1"}, Column(oneDay, "tsc_pdcodesub"))
        Assert.Equal({"TPD3"}, Column(bll.GetRadiologyResultGroup("TEST1", DateTime.MinValue, DateTime.MinValue), "PD_code"))
        ' A range containing no radiology result gives an empty table rather than an error.
        Assert.Empty(bll.GetRadiologyResultGroup("TEST1", #2/16/2026#, #12/31/2026#).Rows)
    End Sub

    <Fact>
    Public Sub TabularResultsComeOldestFirstWithDatesAndZeroForUnsetRanges()
        Dim dt As DataTable = New InvestigationBLL().LoadTabularResult("TEST1", DateTime.MinValue, DateTime.MinValue, "", "N", "")
        ' Rows come back ordered by collection time, and Result is compared as text.
        Assert.Equal({"180", "150", "13.5", "240"}, Column(dt, "Result"))
        Assert.Equal(#3/5/2026 8:00:00 AM#, dt.Rows(3)("Bmd_Coll"))
        Assert.Equal(0, CDbl(dt.Rows(1)("tsn_to_norm")))
        Assert.Equal(300, CDbl(dt.Rows(0)("panic_To")))
        ' A one-day range at both ends keeps exactly one result.
        Assert.Equal(1, New InvestigationBLL().LoadTabularResult("TEST1", #3/5/2026#, #3/5/2026#, "", "N", "").Rows.Count)
    End Sub

    <Fact>
    Public Sub AllergiesComeByTypeUpToTheLimit()
        Dim bll As New AllergiesBLL
        Dim drugs As DataTable = bll.RetrieveAsDt("TEST1", 50, "D")
        Assert.Equal({"AMOXICILLIN", "ASPIRIN"}, Column(drugs, "GenericName"))
        Assert.True(IsDBNull(drugs.Rows(1)("MedicineItem")))
        ' maxRows is bound to LIMIT, so 1 keeps a single row of the two drug allergies.
        Assert.Single(bll.RetrieveAsDt("TEST1", 1, "D").Rows)
        Assert.Equal({"PEANUTS & CASHEWS"}, Column(bll.RetrieveAsDt("TEST1", 50, "X"), "OTHERALLERGY"))
        ' An empty type selects only no-known-allergy notes; TEST1 has none and TEST2 has one.
        Assert.Empty(bll.RetrieveAsDt("TEST1", 50, "").Rows)
        Assert.Equal({"NKA"}, Column(bll.RetrieveAsDt("TEST2", 50, ""), "OTHERALLERGY"))
    End Sub

    <Fact>
    Public Sub UnknownPatientOrHospitalGivesNoRow()
        Assert.Equal("JOHN SMITH", New PatientBLL().GetPatientById("TEST1", "", "", "", "").Rows(0)("PTC_PTNAME"))
        Assert.Empty(New PatientBLL().GetPatientById("NOSUCH", "", "", "", "").Rows)
        Assert.Equal("Test Portal User", New PortalUserBLL().GetPortalSettings("TH1").Rows(0)("USC_NAME"))
        Assert.Empty(New PortalUserBLL().GetPortalSettings("NOSUCH").Rows)
        Assert.Equal("TEST1", New PatientBLL().PatientNumberConvert(" test1 "))
    End Sub

    <Fact>
    Public Sub HmacDigestIsHexOrBase64()
        Dim fn As New GenFunction
        ' Both asserts check the same digest. Hex writes each of the 32 bytes as two lowercase
        ' digits, giving 64 characters, while Base64 packs the bytes into 44 characters with
        ' padding.
        Assert.Equal("5bdcc146bf60754e6a042426089575c75a003f089d2739839dec58b964ec3843", fn.GetHMACSHA256("what do ya want for nothing?", "Jefe", True))
        Assert.Equal("W9zBRr9gdU5qBCQmCJV1x1oAPwidJzmDnexYuWTsOEM=", fn.GetHMACSHA256("what do ya want for nothing?", "Jefe", False))
    End Sub

    <Fact>
    Public Sub DateParsesOnlyInTheExactFormat()
        Dim fn As New GenFunction
        Dim value As DateTime
        Assert.False(fn.ConvertToDate("2026-03-05", value, "dd/MM/yyyy"))
        ' A string that matches the pattern but names an impossible day also fails to parse.
        Assert.False(fn.ConvertToDate("31/02/2026", value, "dd/MM/yyyy"))
        ' Both failed parses left value at its default.
        Assert.Equal(DateTime.MinValue, value)
        Assert.True(fn.ConvertToDate("05/03/2026", value, "dd/MM/yyyy"))
        Assert.Equal(#3/5/2026#, value)
    End Sub
End Class
