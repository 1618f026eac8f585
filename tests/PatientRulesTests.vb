Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.SqlDataLayer

''' <summary>
''' Rules of a new bill and of the patient lookup, against the seeded database (db/seed.sql):
''' bill numbers, visits, blocks and the back-day setting.
''' </summary>
Public Class PatientRulesTests

    ''' <summary>
    ''' Today comes from the database clock rather than the machine clock, so the date-bound lookups
    ''' compare against the same day the seeded visits use.
    ''' </summary>
    Private ReadOnly Today As Date = CDate(DataAccess.GetScalar("SELECT CURRENT_DATE"))

    <Fact>
    Public Sub BillNumberRunsOnPerBillTypeAndBranch()
        Dim nextOp As String = OPBillBLL.GetRPNo("B01", "O", "H01")
        Dim nextCash As String = OPBillBLL.GetRPNo("B01", "C", "H01")
        ' Inserts a bill that uses the predicted O number, so the next O number for branch B01
        ' should move up by one.
        DataAccess.ExecuteSql("INSERT INTO op_bill (rpc_slno, rp_no, rpd_date, rpc_type, rpc_cacr, mh_code, bl_code, cn_code, us_code, pt_no) " &
                              "VALUES ('TEST-RPNO', @p0, now(), 'O', 'O', 'H01', 'B01', 'C01', 'U001', '000001')", nextOp)
        Try
            ' For example, if nextOp is "O000005", then Substring(1) gives 5, adding one gives 6,
            ' and the expected number is "O000006".
            Assert.Equal("O" & (CInt(nextOp.Substring(1)) + 1).ToString("000000"), OPBillBLL.GetRPNo("B01", "O", "H01"))
            ' A bill of type O must not advance the cash series.
            Assert.Equal(nextCash, OPBillBLL.GetRPNo("B01", "C", "H01"))
            ' Branch B02 has no O bills, so its series starts at one.
            Assert.Equal("O000001", OPBillBLL.GetRPNo("B02", "O", "H01"))
        Finally
            ' Runs in Finally so the test bill never stays behind to shift later numbering.
            DataAccess.ExecuteSql("DELETE FROM op_bill WHERE rpc_slno = 'TEST-RPNO'")
        End Try
    End Sub

    <Fact>
    Public Sub VisitLookupKeepsBilledVisitsApartAndMatchesTheDoctor()
        ' 000012 has an open visit with D02 and a billed one with D01 today.
        Assert.Empty(OPBillBLL.GetPatientVisitDetails("000012", Today, "H01", "D01", "N").Rows)
        ' Passing "Y" brings the billed visit with D01 into the result.
        Assert.Equal("V0012B", OnlyVisit(OPBillBLL.GetPatientVisitDetails("000012", Today, "H01", "D01", "Y")))
        ' An empty doctor code matches any doctor, but "N" still leaves out the billed visit.
        Assert.Equal("V0012A", OnlyVisit(OPBillBLL.GetPatientVisitDetails("000012", Today, "H01", "", "N")))
    End Sub

    <Fact>
    Public Sub VisitLookupAndCountAreForTheDay()
        ' 000014 visited yesterday only.
        Assert.Empty(OPBillBLL.GetPatientVisitDetails("000014", Today, "H01", "", "N").Rows)
        Assert.Equal("V0014", OnlyVisit(OPBillBLL.GetPatientVisitDetails("000014", Today.AddDays(-1), "H01", "", "N")))
        ' The visit count is also limited to the given day.
        Assert.Equal(0, OPBillBLL.GetPatientVisitCount("000014", Today, "H01"))
        Assert.Equal(1, OPBillBLL.GetPatientVisitCount("000014", Today.AddDays(-1), "H01"))
    End Sub

    <Fact>
    Public Sub BlockGivesItsMessageAndStopsOnlyWhenMarkedStop()
        Dim stopped As DataRow = OPBillBLL.GetRPBlockPatient("000006").Rows(0)
        Assert.Equal("Y", stopped("Ptc_Stop"))
        Assert.NotEqual("", stopped("msg").ToString())
        Assert.Equal("N", OPBillBLL.GetRPBlockPatient("000007").Rows(0)("Ptc_Stop"))
        ' A patient with no block returns no rows.
        Assert.Empty(OPBillBLL.GetRPBlockPatient("000001").Rows)
    End Sub

    <Fact>
    Public Sub BackDaySettingFollowsTheOpParameters()
        ' Keeps the current values so the Finally block can put them back.
        Dim saved As DataRow = DataAccess.GetTable("SELECT opn_backdays, opc_backdayseditmode FROM opparm").Rows(0)
        DataAccess.ExecuteSql("UPDATE opparm SET opn_backdays = 12, opc_backdayseditmode = 'H'")
        Try
            Dim setting As DataRow = New RegistrationBLL().GetBackdayEditing().Rows(0)
            Assert.Equal(12, CInt(setting("OPN_BACKDAYS")))
            Assert.Equal("H", setting("OPC_BACKDAYSEDITMODE"))
        Finally
            DataAccess.ExecuteSql("UPDATE opparm SET opn_backdays = @p0, opc_backdayseditmode = @p1", saved(0), saved(1))
        End Try
    End Sub

    Private Shared Function OnlyVisit(visits As DataTable) As String
        ' Assert.Single fails unless there is exactly one row, so this checks the count and
        ' returns that visit's serial.
        Return Assert.Single(visits.Rows.Cast(Of DataRow)())("Vsc_Slno").ToString()
    End Function

End Class
