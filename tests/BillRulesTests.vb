Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.SqlDataLayer

''' <summary>
''' Rules of saved bills against the seeded database (db/seed.sql): save, update, cancel,
''' advances, cash close and credit limits. The bills these tests save are in branch "BT", so no
''' B01 bill number moves, and each test removes its bill again.
''' </summary>
Public Class BillRulesTests

    ''' <summary>
    ''' Saves a two-line bill as new ("S") and reads it back through the search and line queries.
    ''' Save hands back the serial it was given. The lines, both sent as 001, come back numbered 001
    ''' and 002 in the order they were sent.
    ''' </summary>
    <Fact>
    Public Sub SavedBillComesBackWithItsLinesAndTotals()
        ' Both lines come numbered 001, as the page numbers them after a removal.
        Dim bill = NewBill("TEST-SAVE", 750)
        ' The head discount of 50 matches the ECG line's discount; the test later expects this
        ' head value back as DISAMT on the first line row.
        bill.RPN_DISAMT = 50
        Dim ecg = NewLine("001", "P002", 250)
        ' The ECG line is 2 units at 250, so gross is 500, less 50 discount gives a net of 450;
        ' the rate itself stays 250.
        ecg.RPN_QTY = 2 : ecg.RPN_GROAMT = 500 : ecg.RPN_DISAMT = 50 : ecg.RPN_NETAMT = 450
        Try
            ' On a new save ("S"), SaveOPBill returns the bill serial, here the RPC_SLNO set by
            ' NewBill.
            Assert.Equal("TEST-SAVE", Save(bill, "S", NewLine("001", "P001", 300), ecg))

            Dim head As DataRow = OPBillBLL.Get_Searchpat("TEST-SAVE").Rows(0)
            Assert.Equal("000001", head("PT_NO").ToString())
            ' SA_CODE "MR" comes back as the title text "Mr." and DO_CODE "D02" as the doctor's
            ' name, so the search query resolves these codes to display values; an empty
            ' RPC_CANCEL marks a live bill.
            Assert.Equal("Mr.", head("SACNAME").ToString())
            Assert.Equal("Dr. Meera Nair", head("DONAME").ToString())
            Assert.Equal("", head("RPC_CANCEL").ToString())

            ' The line query returns one row per line, in line-number order, with the head totals
            ' read from the first row below.
            Dim lines = OPBillBLL.GetRPLoadOPBill("TEST-SAVE", "").Rows.Cast(Of DataRow)().ToList()
            Assert.Equal({"001", "002"}, lines.Select(Function(r) r("RPC_CNT").ToString()))
            Assert.Equal({"Consultation", "ECG"}, lines.Select(Function(r) r("PDC_DESC").ToString()))
            Assert.Equal(450D, CDec(lines(1)("RPN_NETAMT")))
            ' The head net of 750 is the sum of the line nets: 300 + 450.
            Assert.Equal(750D, CDec(lines(0)("NETAMT")))
            Assert.Equal(50D, CDec(lines(0)("DISAMT")))
            Assert.Equal(750D, CDec(lines(0)("rpn_noninsred")))
        Finally
            ' The bill is removed in Finally so that a failed assert still leaves no TEST-SAVE
            ' rows behind for the next run.
            Remove("TEST-SAVE")
        End Try
    End Sub

    <Fact>
    Public Sub UpdateChangesRemovesAndAddsLines()
        Try
            Save(NewBill("TEST-EDIT", 550), "S", NewLine("001", "P001", 300), NewLine("002", "P002", 250))

            Dim changed = NewLine("001", "P001", 450, "Edited")
            Dim added = NewLine("002", "P004", 400, "Saved")
            ' The new line is sent as 002, but the expected result is 003: a new line takes the
            ' number after the highest one the bill already used, even when that line is being
            ' removed.
            Assert.Equal("", Save(NewBill("TEST-EDIT", 850), "E", changed, NewLine("002", "P002", 250, "Removed"), added))

            Dim lines = OPBillBLL.GetRPLoadOPBill("TEST-EDIT", "").Rows.Cast(Of DataRow)().ToList()
            Assert.Equal({"001", "003"}, lines.Select(Function(r) r("RPC_CNT").ToString()))
            ' Rates come back as 450 for the edited line and 400 for the added one; the removed
            ' line is absent.
            Assert.Equal({450D, 400D}, lines.Select(Function(r) CDec(r("RPN_RATE"))))
            ' The head net now reads 850, which is the new bill's total: 450 + 400.
            Assert.Equal(850D, CDec(lines(0)("NETAMT")))
        Finally
            Remove("TEST-EDIT")
        End Try
    End Sub

    ''' <summary>
    ''' Saving a bill linked to a visit marks the visit billed ("Y"). Cancelling through mode "D"
    ''' stores the log's reason as the bill's cancel remark and marks the head and the line "C". It
    ''' also sets the visit back to "N", and a later edit is refused.
    ''' </summary>
    <Fact>
    Public Sub CancelKeepsTheReasonEndsChangesAndFreesTheVisit()
        ' V0011 is an unbilled visit of today in the seed.
        Dim bill = NewBill("TEST-CANCEL", 300)
        ' Linking the bill to a visit through VSC_SLNO is what makes the save update that visit's
        ' vsc_billed flag.
        bill.VSC_SLNO = "V0011"
        Try
            Save(bill, "S", NewLine("001", "P001", 300))
            Assert.Equal("Y", VisitBilled("V0011"))
            ' APC_REASON is what the test expects to find in op_bill.rpc_canremarks after the
            ' cancel.
            Dim log As New ApplogDto With {.APC_REASON = "Wrong patient", .APC_ACTION = "C"}
            Dim cancelled = NewLine("001", "P001", 300, "Removed")
            cancelled.RPC_CANCEL = "C"
            ' The call is made directly rather than through Save, because only this form can pass
            ' a log that carries a reason; mode "D" cancels, and the line is flagged RPC_CANCEL
            ' "C" and "Removed".
            Assert.Equal("", OPBillBLL.SaveOPBill(NewBill("TEST-CANCEL", 300), {cancelled}.ToList(), log, "N", "D", "", "", Nothing))

            Assert.Equal("C", OPBillBLL.Get_Searchpat("TEST-CANCEL").Rows(0)("RPC_CANCEL").ToString())
            Assert.Equal("Wrong patient", DataAccess.GetScalar("SELECT rpc_canremarks FROM op_bill WHERE rpc_slno = 'TEST-CANCEL'").ToString())
            Assert.Equal("C", DataAccess.GetScalar("SELECT rpc_cancel FROM op_bill_line WHERE rpc_slno = 'TEST-CANCEL'").ToString())
            ' The cancelled line is still returned by the line query: cancelling marks rows
            ' instead of deleting them.
            Assert.Single(OPBillBLL.GetRPLoadOPBill("TEST-CANCEL", "").Rows)
            ' An edit of a cancelled bill comes back as the string "False", not the empty string a
            ' successful edit returns.
            Assert.Equal("False", Save(NewBill("TEST-CANCEL", 300), "E", NewLine("001", "P001", 300, "Edited")))
            Assert.Equal("N", VisitBilled("V0011"))
        Finally
            Remove("TEST-CANCEL")
            ' Remove does not touch the visit table, so the flag is reset here too, in case the
            ' test stopped before the cancel.
            DataAccess.ExecuteSql("UPDATE visit SET vsc_billed = 'N' WHERE vsc_slno = 'V0011'")
        End Try
    End Sub

    ''' <summary>
    ''' Each Receipt result is {receipt's settled amount, amount this bill took, balance offered to
    ''' this bill}. The balance offered to a bill adds back that bill's own take. An edit replaces
    ''' the bill's advance instead of adding to it, and a cancel with no lines releases it.
    ''' </summary>
    <Fact>
    Public Sub AdvancesMoveTheReceiptsSettledAmounts()
        ' Receipt AR0002 (500) of patient 000001 is unused in the seed.
        Try
            ' Takes 200 of the receipt's 500 on a new save.
            Save(NewBill("TEST-ADV", 300), "S", {Advance("AR0002", 200)}, NewLine("001", "P001", 300))
            ' Settled 200, taken 200; the balance seen from this bill is 500 - 200 + 200 = 500.
            Assert.Equal({200D, 200D, 500D}, Receipt("AR0002", "TEST-ADV"))

            ' The edit sends 120 in place of 200. The settled amount goes to 120, not 320, so the
            ' old settlement is undone before the new one is applied.
            Save(NewBill("TEST-ADV", 300), "E", {Advance("AR0002", 120)}, NewLine("001", "P001", 300, "Edited"))
            Assert.Equal({120D, 120D, 500D}, Receipt("AR0002", "TEST-ADV"))
            ' Seen with no bill serial, the bill's own 120 is not added back: 500 - 120 = 380.
            Assert.Equal({120D, 0D, 380D}, Receipt("AR0002", ""))

            ' A cancel ("D") with an empty line list, an empty log and Nothing for advances still
            ' gives the whole 120 back to the receipt.
            OPBillBLL.SaveOPBill(NewBill("TEST-ADV", 300), New List(Of OPBillingsDetailsDto), New ApplogDto, "N", "D", "", "", Nothing)
            Assert.Equal({0D, 0D, 500D}, Receipt("AR0002", ""))
        Finally
            Remove("TEST-ADV")
        End Try
    End Sub

    ''' <summary>
    ''' GetOPdaycloseOPBill answers "1" when the close has been done for the bill's day on the given
    ''' counter, and "0" otherwise. A different counter (C02) or a day not yet closed both give "0".
    ''' </summary>
    <Fact>
    Public Sub CashCloseCountsForTheBillsDayAndCounter()
        ' C000005 (H012025000005) is of yesterday, whose close counter C01 has done; C000001 is of today.
        Assert.Equal("1", OPBillBLL.GetOPdaycloseOPBill("H012025000005", "C01"))
        Assert.Equal("0", OPBillBLL.GetOPdaycloseOPBill("H012025000005", "C02"))
        Assert.Equal("0", OPBillBLL.GetOPdaycloseOPBill("H012025000001", "C01"))
    End Sub

    ''' <summary>
    ''' With a limit of 2000 and 400 already used, 1600 is the largest amount that passes (400 +
    ''' 1600 = 2000). One more gives a non-empty message. A customer with no limit passes any
    ''' amount.
    ''' </summary>
    <Fact>
    Public Sub CustomerCreditLimitAnswersOverAndUnder()
        ' CU02 may take 2000 this year; R000001 uses 400. CU01 has no limit.
        Assert.Equal("", OPBillBLL.CustomerCreditLimitChecking("CU02", Date.Today, 1600))
        Assert.NotEqual("", OPBillBLL.CustomerCreditLimitChecking("CU02", Date.Today, 1601))
        Assert.Equal("", OPBillBLL.CustomerCreditLimitChecking("CU01", Date.Today, 100000))
    End Sub

    ''' <summary>
    ''' Limit 1000 with 400 used: 600 passes and 601 does not. The last argument is the bill's own
    ''' earlier amount, which is subtracted from what is used: 400 - 400 + 1000 = 1000 stays within
    ''' the limit.
    ''' </summary>
    <Fact>
    Public Sub PatientCreditLimitAnswersOverAndUnder()
        ' 000004 may take 1000 under CU02 this year; R000001 uses 400.
        Assert.Equal("", OPBillBLL.PatientCreditLimitChecking("000004", "CU02", Date.Today, 600, 0))
        Assert.NotEqual("", OPBillBLL.PatientCreditLimitChecking("000004", "CU02", Date.Today, 601, 0))
        ' Changing R000001 itself: its own 400 is not counted twice.
        Assert.Equal("", OPBillBLL.PatientCreditLimitChecking("000004", "CU02", Date.Today, 1000, 400))
    End Sub

    ''' <summary>
    ''' Builds a cash ("C") bill in branch BT where gross, net and patient payable all equal net.
    ''' Every test bill shares RP_NO "C900001", which Remove relies on to clear the log.
    ''' </summary>
    Private Shared Function NewBill(slno As String, net As Decimal) As OPBillingsDTO
        Return New OPBillingsDTO With {.RPC_SLNO = slno, .RP_NO = "C900001", .RPD_DATE = DateTime.Now, .RPC_TYPE = "O",
            .RPC_CACR = "C", .MH_CODE = "H01", .BL_CODE = "BT", .CN_CODE = "C01", .US_CODE = "U001", .PT_NO = "000001",
            .SA_CODE = "MR", .PTC_NAME = "Ravi Menon", .DO_CODE = "D02", .RPN_GROAMT = net, .RPN_NETAMT = net, .RPN_PTPAYABLE = net}
    End Function

    ''' <summary>
    ''' Builds a one-unit line whose gross and net equal the rate; DetailsType defaults to "Saved",
    ''' which is the insert case.
    ''' </summary>
    Private Shared Function NewLine(cnt As String, pdCode As String, rate As Decimal, Optional detailsType As String = "Saved") As OPBillingsDetailsDto
        Return New OPBillingsDetailsDto With {.RPC_CNT = cnt, .PD_CODE = pdCode, .DO_CODE = "D02", .RPC_CODE = "OT",
            .RPN_QTY = 1, .RPN_RATE = rate, .RPN_GROAMT = rate, .RPN_NETAMT = rate, .DetailsType = detailsType}
    End Function

    Private Shared Function Advance(arSlno As String, amount As Decimal) As BillingDto
        Return New BillingDto With {.Ar_Slno = arSlno, .Oac_Amount = amount}
    End Function

    ''' <summary>
    ''' With no advances given, an empty array is passed on, so SaveOPBill gets an empty list rather
    ''' than Nothing.
    ''' </summary>
    Private Shared Function Save(bill As OPBillingsDTO, mode As String, ParamArray lines() As OPBillingsDetailsDto) As String
        Return Save(bill, mode, {}, lines)
    End Function

    ''' <summary>
    ''' Each save gets a fresh, empty ApplogDto and empty strings for the two text arguments. The
    ''' result is SaveOPBill's own: the serial on a new save, "" on an edit and "False" on a refused
    ''' edit.
    ''' </summary>
    Private Shared Function Save(bill As OPBillingsDTO, mode As String, advances() As BillingDto, ParamArray lines() As OPBillingsDetailsDto) As String
        Return OPBillBLL.SaveOPBill(bill, lines.ToList(), New ApplogDto, "N", mode, "", "", advances.ToList())
    End Function

    Private Shared Function VisitBilled(vscSlno As String) As String
        Return DataAccess.GetScalar("SELECT vsc_billed FROM visit WHERE vsc_slno = @p0", vscSlno).ToString()
    End Function

    ''' <summary>The receipt's settled amount, what the bill took from it and its balance for the bill.</summary>
    Private Shared Function Receipt(arSlno As String, rpcSlno As String) As Decimal()
        ' Passing the bill serial decides whether the bill's own take is added back into Balance.
        ' Single throws unless exactly one row belongs to the receipt, so a missing receipt stops
        ' the test.
        Dim row = OPBillBLL.GetAdvance("000001", "H01", "OPR", rpcSlno, DateTime.MinValue, "", False, DateTime.MinValue).
            Rows.Cast(Of DataRow)().Single(Function(r) r("Ar_Slno").ToString() = arSlno)
        Return {CDec(row("Arn_Settledamt")), CDec(row("Settled")), CDec(row("Balance"))}
    End Function

    ''' <summary>Deletes a test bill with its lines, log and advances, giving the advances back.</summary>
    Private Shared Sub Remove(rpcSlno As String)
        ' This must run before the settlement rows are deleted, since it subtracts their
        ' per-receipt sum. For example, 120 recorded against AR0002 lowers its arn_settledamt by
        ' 120; run afterwards, it would find nothing to subtract.
        DataAccess.ExecuteSql("UPDATE op_advance_receipt r SET arn_settledamt = r.arn_settledamt - s.amount FROM " &
                              "(SELECT ar_slno, sum(oac_amount) AS amount FROM op_advance_settlement WHERE rpc_slno = @p0 GROUP BY ar_slno) s " &
                              "WHERE r.ar_slno = s.ar_slno", rpcSlno)
        DataAccess.ExecuteSql("DELETE FROM op_advance_settlement WHERE rpc_slno = @p0", rpcSlno)
        DataAccess.ExecuteSql("DELETE FROM op_bill_line WHERE rpc_slno = @p0", rpcSlno)
        ' The log rows are matched by the shared document number, not by serial, so this clears
        ' the log of every test bill at once.
        DataAccess.ExecuteSql("DELETE FROM app_log WHERE apc_docno = 'C900001'")
        DataAccess.ExecuteSql("DELETE FROM op_bill WHERE rpc_slno = @p0", rpcSlno)
    End Sub

End Class
