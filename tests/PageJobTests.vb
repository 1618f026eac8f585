Imports System.Globalization
Imports System.Net.Http
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' One test a job of the billing page, driven over HTTP against the started site and the seeded
''' database, then the checks each job refuses on.
''' </summary>
Public Class PageJobTests
    ''' <summary>
    ''' Computed once per run in the invariant dd/MM/yyyy form, which is how the page shows dates
    ''' and how the tests pass them.
    ''' </summary>
    Private Shared ReadOnly Today As String = Date.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)

    ''' <summary>
    ''' Reads the arguments as name, value pairs; a repeated name keeps its last value, and an odd
    ''' count throws on the final index.
    ''' </summary>
    Private Shared Function Vals(ParamArray pairs() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i As Integer = 0 To pairs.Length - 1 Step 2
            d(pairs(i)) = pairs(i + 1)
        Next
        Return d
    End Function

    ''' <summary>
    ''' Each lookup opens a fresh session; LooksUpAPatient shows that "1" is taken as patient
    ''' 000001.
    ''' </summary>
    Private Shared Function LookUp(patient As String) As PageClient
        Return New PageClient().Open().Post("btnPatientSearch", Vals("txtPatientID", patient))
    End Function

    ''' <summary>The entry row filled as the page's script fills it for a procedure and doctor.</summary>
    Private Shared Function Line(page As PageClient, code As String, name As String, units As String, rate As String, Optional discPerc As String = "0", Optional discAmt As String = "0") As Dictionary(Of String, String)
        ' Finds the footer's name prefix, for example "RptProcedReq$ctl02$", from the first add
        ' button, which is the footer's. Net is units × rate - discount amount, with the
        ' percentage not applied, so 2 × 300 - 0 = 600.
        Dim Foot As String = Regex.Match(page.Html, "name=""(RptProcedReq\$ctl\d+\$)imgAdd""").Groups(1).Value
        Return Vals(Foot & "TxtProcedurelist", name, Foot & "hidFootprocedureCode", code, Foot & "txtproDoctor", "Dr. Anil Kumar",
                    Foot & "hidFootDoCode", "D01", Foot & "txtUnits", units, Foot & "txtRate", rate, Foot & "hidFootprocedureAllowZeroRate", "N",
                    Foot & "txtDiscPercentage", discPerc, Foot & "txtDiscAmount", discAmt,
                    Foot & "txtNetAmount", (Val(units) * Val(rate) - Val(discAmt)).ToString(CultureInfo.InvariantCulture), Foot & "hifFootRpcCode", "OT",
                    Foot & "txtTaxAmt", "0", Foot & "hdnTotTaxCh", "0", Foot & "hdnTotTaxCr", "0")
    End Function

    Private Shared Function AddLine(page As PageClient, values As Dictionary(Of String, String)) As PageClient
        ' Posts the footer values together with a click on the footer's add image button.
        Return page.Press(Regex.Match(page.Html, "name=""(RptProcedReq\$ctl\d+\$imgAdd)""").Groups(1).Value, values, image:=True)
    End Function

    <Fact>
    Public Sub OpensANewBill()
        ' A fresh session gets a bill number with the "O" prefix and six digits, dated today, with
        ' zero gross.
        Dim page = New PageClient().Open()
        Assert.Matches("^O\d{6}$", page.Text("lblBillNo"))
        Assert.Equal(Today, page.Text("lblBillDate"))
        Assert.Equal("0.00", page.Text("lblGross"))
        Assert.Contains("value=""M""", page.Html)
        Assert.Contains("SW01", page.Html)
    End Sub

    <Fact>
    Public Sub LooksUpAPatient()
        ' After a lookup, the bill type is cash ("C") and the number takes the "C" prefix.
        Dim page = LookUp("1")
        Assert.Equal("000001", page.Value("txtPatientID"))
        Assert.Equal("Ravi Menon", page.Value("txtPatientName"))
        Assert.Equal("C", page.Fields("ddlBill"))
        Assert.Matches("^C\d{6}$", page.Text("lblBillNo"))
        Assert.Empty(page.Messages())
    End Sub

    <Theory>
    <InlineData("", "Enter patient no .")>
    <InlineData("999999", "No such patient")>
    <InlineData("000005", "Patient already declared dead.")>
    <InlineData("000006", "Patient blocked. Unpaid bills, see accounts")>
    <InlineData("000008", "Patient admitted")>
    <InlineData("000011", "No visit for the doctor Dr. Anil Kumar")>
    <InlineData("000012", "Already billed for the doctor Dr. Anil Kumar")>
    <InlineData("000013", "OP final bill prepared/Started preparation against doctor Dr. Anil Kumar")>
    Public Sub LookupRefusesOrWarns(patient As String, message As String)
        ' Each message is looked for among the ShowError calls of the lookup's reply.
        Assert.Contains(message, LookUp(patient).Messages())
    End Sub

    <Fact>
    Public Sub LookupAsksAboutADueAmount()
        ' This prompt is searched for in the whole HTML rather than among the ShowError messages.
        Assert.Contains("This patient already having a due amount of", LookUp("000009").Html)
    End Sub

    <Fact>
    Public Sub ChangingTheBillTypeTakesItsNumberAndLocksTheCustomer()
        Dim page = LookUp("000004")
        Assert.DoesNotContain("disabled", Regex.Match(page.Html, "<input[^>]*id=""txtCustomer""[^>]*>").Value)
        ' Posting with ddlBill as the event target acts like the dropdown's change postback. The
        ' number prefix follows the type letter, the customer box becomes disabled and net resets
        ' to 0.00.
        page.Post("ddlBill", Vals("ddlBill", "M"))
        Assert.Matches("^M\d{6}$", page.Text("lblBillNo"))
        Assert.Contains("disabled", Regex.Match(page.Html, "<input[^>]*id=""txtCustomer""[^>]*>").Value)
        Assert.Equal("0.00", page.Text("lblNet"))
    End Sub

    <Fact>
    Public Sub AddsALineAndTotalsIt()
        Dim page = LookUp("000001")
        ' 2 units × 300 gives a gross of 600.00; the patient-pay label shows the same amount
        ' without decimals.
        AddLine(page, Line(page, "P001", "Consultation", "2", "300"))
        Assert.Equal("Consultation", page.Text("RptProcedReq_ctl01_lblprocedure_0"))
        Assert.Equal("600.00", page.Text("lblGross"))
        Assert.Equal("600", page.Text("lblPatientPay"))
    End Sub

    <Fact>
    Public Sub AddRowRefusesBadEntries()
        Dim page = LookUp("000001")
        ' Each case builds its values from the first page's footer prefix and posts them on a
        ' fresh lookup, so refusals do not carry over between cases.
        Dim check = Sub(change As Action(Of Dictionary(Of String, String)), units As String, rate As String, discPerc As String, discAmt As String, message As String)
                        Dim values = Line(page, "P001", "Consultation", units, rate, discPerc, discAmt)
                        If change IsNot Nothing Then change(values)
                        Assert.Contains(message, AddLine(LookUp("000001"), values).Messages())
                    End Sub
        check(Sub(v) v("RptProcedReq$ctl01$hidFootprocedureCode") = "", "1", "300", "0", "0", "Procedure Name cannot be blank")
        check(Sub(v) v("RptProcedReq$ctl01$hidFootDoCode") = "", "1", "300", "0", "0", "Doctor Name cannot be blank")
        check(Nothing, "", "300", "0", "0", "Pickup unit cannot be blank")
        check(Nothing, "0", "300", "0", "0", "Pickup unit cannot be zero")
        check(Nothing, "1", "0", "0", "0", "Rate cannot be zero")
        ' 20% of 300 is 60, over the 10% allowed for noninsured items.
        check(Nothing, "1", "300", "20", "60", "User does not have right to give discount for noninsured items more than 10 % .")
        ' 5% of 300 is 15, within the cap, so the refusals move on to the authority, then the
        ' category.
        check(Nothing, "1", "300", "5", "15", "Please select Discount Authority")
        check(Sub(v) v("RptProcedReq$ctl01$txtDiscAuthority") = "Medical Director", "1", "300", "5", "15", "Please select Discount Category")
        ' With a category chosen, a zero discount is refused.
        check(Sub(v) v("RptProcedReq$ctl01$txtDiscountCategory") = "Staff", "1", "300", "0", "0", "Enter discount amount")
        ' A second add of the same procedure on one page is refused.
        AddLine(page, Line(page, "P001", "Consultation", "1", "300"))
        Assert.Contains("Procedure Already added", AddLine(page, Line(page, "P001", "Consultation", "1", "300")).Messages())
    End Sub

    Private Shared Function NewBill(patient As String, code As String, units As String, rate As String) As PageClient
        Dim page = LookUp(patient)
        Return AddLine(page, Line(page, code, "Procedure " & code, units, rate))
    End Function

    ''' <summary>
    ''' Loads a saved bill into a new session by pressing the hidden search button with its serial.
    ''' </summary>
    Private Shared Function OpenBill(serial As String) As PageClient
        Return New PageClient().Open().Press("setsearchvalueBtn", Vals("hidrpcslno", serial))
    End Function

    <Fact>
    Public Sub EditsRemovesAndClearsLines()
        Dim page = NewBill("000001", "P001", "1", "300")
        AddLine(page, Line(page, "P002", "ECG", "1", "250"))
        ' ImageButton1 on row ctl01 loads that line into the footer, which now follows two rows as
        ' ctl03. With hidFootItemSlno "1" the add replaces row one instead of adding a row: 3 ×
        ' 300 + 250 = 1150.
        page.Press("RptProcedReq$ctl01$ImageButton1", image:=True)
        Assert.Equal("P001", page.Value("RptProcedReq_ctl03_hidFootprocedureCode"))
        Dim edited = Line(page, "P001", "Consultation", "3", "300")
        edited("RptProcedReq$ctl03$hidFootItemSlno") = "1"
        edited("RptProcedReq$ctl03$hidFootSchrate") = "300"
        AddLine(page, edited)
        Assert.Equal("3", page.Text("RptProcedReq_ctl01_lblunit_0"))
        Assert.Equal("1150.00", page.Text("lblGross"))
        ' Deleting row ctl02 (the 250 line) leaves 900. Once only one row is left, the footer is
        ' ctl02, whose ImageButton4 clears the typed procedure name.
        page.Press("RptProcedReq$ctl02$imgDelete", image:=True)
        Assert.Equal("900.00", page.Text("lblGross"))
        Assert.Equal("300", page.Value("RptProcedReq_ctl01_hidSchrate_0"))
        Assert.DoesNotContain("ECG", page.Html.Substring(page.Html.IndexOf("</head>")))
        page.Press("RptProcedReq$ctl02$ImageButton4", Vals("RptProcedReq$ctl02$TxtProcedurelist", "typed"), image:=True)
        Assert.Equal("", page.Value("RptProcedReq_ctl02_TxtProcedurelist"))
    End Sub

    <Fact>
    Public Sub RecalculatesACreditBill()
        ' The credit bill's recalculation puts the whole 400 on credit, so the patient pays 0.
        Dim page = NewBill("000004", "P004", "1", "400").Press("btAmount")
        Assert.Equal("400.00", page.Text("lblNet"))
        Assert.Equal("400.00", page.Text("lblCreditAmount"))
        Assert.Equal("0", page.Text("lblPatientPay"))
    End Sub

    ''' <summary>The advance taken from each receipt, then the footer's total.</summary>
    Private Shared Function Advances(page As PageClient) As String()
        ' Collects each row's txtadvanceas value and then the footer's txttotaladvance, in page
        ' order.
        Return Regex.Matches(page.Html, "id=""grdAdvance_ctl\d+_txt(?:advanceas|totaladvance)[^""]*""[^>]*value=""([^""]*)""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub AppliesAdvancesInOrder()
        ' Splitting 2 × 400 = 800 with settle "S" takes 750 from the first receipt and the rest,
        ' 800 - 750 = 50, from the next.
        Dim page = NewBill("000001", "P004", "2", "400").Post("btnAdvanceSplit", Vals("hidAdvanceSettle", "S"))
        Assert.Equal({"750.00", "50.00", "800.00"}, Advances(page))
    End Sub

    <Fact>
    Public Sub ValidatesThenHandsOnToSaving()
        ' A passing validation does not save; it writes a script call that hands on to saving.
        Dim page = NewBill("000001", "P001", "1", "300").Post("btValidate")
        Assert.Contains("OpBillSaving(true);", page.Html)
        Assert.Equal("300.00", page.Text("lblGross"))
    End Sub

    <Fact>
    Public Sub SavesANewBill()
        Dim page = NewBill("000001", "P001", "1", "300")
        Dim number = page.Text("lblBillNo")
        ' hdnedit picks the job: "S" saves a new bill, "E" updates one and "D" cancels one. After
        ' saving, the page moves on to the next number while the saved bill keeps its own.
        page.Post("btnadvsav", Vals("hdnedit", "S"))
        Assert.Contains("Data Saved Successfully.Do you want to Print?", page.Html)
        Dim serial = page.Value("hidrpcslno")
        Assert.StartsWith("H01", serial)
        Assert.NotEqual(number, page.Text("lblBillNo"))
        Assert.Equal(number, OpenBill(serial).Text("lblBillNo"))
        Dim withAdvance = SaveWithAdvance()
        Assert.Contains("Data Saved Successfully.Do you want to Print?", withAdvance.Html)
        ' Cancelling gives the advance back so that the receipts are unchanged for other tests.
        CancelBill(withAdvance.Value("hidrpcslno"))
    End Sub

    ''' <summary>Cancels a bill, which gives its advance back to the receipts.</summary>
    Private Shared Function CancelBill(serial As String) As PageClient
        Return OpenBill(serial).Post("btnadvsav", Vals("hdnedit", "D", "hdnreason", "Entered twice"))
    End Function

    ''' <summary>Saves a bill of 300 paid 100 from the second advance receipt, the first one's box left empty.</summary>
    Private Shared Function SaveWithAdvance() As PageClient
        ' Posts the split first, then the save with the first receipt's box empty, 100 in the
        ' second's, and the total of 100 in hidadvance.
        Return NewBill("000001", "P001", "1", "300").Post("btnAdvanceSplit", Vals("hidAdvanceSettle", "")) _
            .Post("btnadvsav", Vals("hdnedit", "S", "hidadvance", "100", "grdAdvance$ctl01$txtadvanceas", "", "grdAdvance$ctl02$txtadvanceas", "100"))
    End Function

    <Fact>
    Public Sub SaveRefusesWhatIsMissing()
        Dim page = LookUp("000001")
        ' The expected message ends with a space, as the page writes it.
        Assert.Contains("Please enter procedure details ", page.Post("btnadvsav", Vals("hdnedit", "S")).Messages())
        page = NewBill("000001", "P001", "1", "300")
        Assert.Contains("Change in patient id found", page.Post("btnadvsav", Vals("hdnedit", "S", "txtPatientID", "000004")).Messages())
        page = NewBill("000001", "P001", "1", "300")
        Assert.Contains("Please Select A Doctor.", page.Post("btnadvsav", Vals("hdnedit", "S", "HidDocCode", "")).Messages())
    End Sub

    <Fact>
    Public Sub OpensSavedBills()
        ' A reopened bill shows its number and patient, with hdnedit set to "E". The state label
        ' reads Cancelled, Settled Bill or a refund amount, and a settled bill shows 250 taken
        ' from its first receipt.
        Dim page = OpenBill("H012025000001")
        Assert.Equal("C000001", page.Text("lblBillNo"))
        Assert.Equal("000001", page.Value("txtPatientID"))
        Assert.Equal("E", page.Value("hdnedit"))
        Assert.NotEmpty(page.Text("RptProcedReq_ctl02_lblprocedure_1"))
        Assert.Equal("Cancelled", OpenBill("H012025000003").Text("lblcancel"))
        Dim settled = OpenBill("H012025000002")
        Assert.Equal("Settled Bill", settled.Text("lblcancel"))
        Assert.Equal({"250.00", "0.00", "250.00"}, Advances(settled))
        Assert.Equal("Refunded Amount 100.00", OpenBill("H012025000004").Text("lblcancel"))
    End Sub

    <Fact>
    Public Sub UpdatesASavedBill()
        ' An unchanged saved bill updates, and so does a bill with an advance that keeps 100 on
        ' its second receipt. That bill is then cancelled to free the advance. A bill whose day is
        ' closed and a cancelled bill are both refused.
        Assert.Contains("Data Updated Successfully", OpenBill("H012025000001").Post("btnadvsav", Vals("hdnedit", "E")).Messages())
        Dim serial = SaveWithAdvance().Value("hidrpcslno")
        Assert.Contains("Data Updated Successfully", OpenBill(serial).Post("btnadvsav", Vals("hdnedit", "E", "grdAdvance$ctl01$txtadvanceas", "", "grdAdvance$ctl02$txtadvanceas", "100")).Messages())
        CancelBill(serial)
        Assert.Contains("Cannot edit cash close is done", OpenBill("H012025000005").Post("btnadvsav", Vals("hdnedit", "E")).Messages())
        Assert.Contains("Cannot edit, Already Cancelled", OpenBill("H012025000003").Post("btnadvsav", Vals("hdnedit", "E")).Messages())
    End Sub

    <Fact>
    Public Sub CancelsASavedBill()
        ' The bill is saved, cancelled and reopened in three separate sessions; a second cancel is
        ' refused.
        Dim serial = NewBill("000007", "P001", "1", "300").Post("btnadvsav", Vals("hdnedit", "S")).Value("hidrpcslno")
        Assert.Contains("Data deleted successfully", CancelBill(serial).Messages())
        Assert.Equal("Cancelled", OpenBill(serial).Text("lblcancel"))
        Assert.Contains("Cannot edit, Bill already cancelled", OpenBill(serial).Post("btnadvsav", Vals("hdnedit", "D")).Messages())
    End Sub

    Private Shared Function CallMethod(name As String, body As String) As String
        Using client As New HttpClient()
            ' Posts JSON to the page URL plus "/" and the method name, as ASP.NET page methods are
            ' called; this client has no cookies, so no session goes with the call.
            Return client.PostAsync(PageClient.PageUrl & "/" & name, New StringContent(body, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result
        End Using
    End Function

    <Fact>
    Public Sub AnswersThePageMethods()
        ' Arguments go wrapped in paramData, and each reply is checked as a raw JSON substring. An
        ' empty "msg" means the credit check passed, and 5000 is over the patient's limit.
        Assert.Contains("""Bkc_Code"":""BK02""", CallMethod("GetSwipeMachine", "{""paramData"":{""SwCode"":""SW02""}}"))
        Assert.Contains("""msg"":""""", CallMethod("CustomerCreditLimitChecking", "{""paramData"":{""cucode"":""CU02"",""visitdate"":""" & Today & """,""cramount"":""100""}}"))
        Assert.DoesNotContain("""msg"":""""", CallMethod("PatientCreditLimitChecking", "{""paramData"":{""ptno"":""000004"",""cucode"":""CU02"",""visitdate"":""" & Today & """,""cramount"":""5000""}}"))
        Assert.Contains("""msg"":""N""", CallMethod("OpcreditCollectionFlagCheck", "{}"))
        Assert.Contains("""Success"":""Y""", CallMethod("GetCollectionDetail", "{""paramData"":{""Rpc_Slno"":""H012025000002""}}"))
    End Sub

    <Fact>
    Public Sub BillsAVisitFromTheOpConsole()
        ' The query string carries the OP console's patient, visit, doctor, outlet and counter.
        ' The page opens as an "O" bill with them filled in, and after saving it links to
        ' ConsolidateBill.aspx.
        Dim page = New PageClient().Open("?from=op&ptno=000002&visitslno=V0002&doccode=D01&docname=Dr.%20Anil%20Kumar&OutletCode=B01&CounterCode=C01&visitdate=" & Today & "&editmode=&SelDoctors=D01")
        Assert.Equal("O", page.Fields("ddlBill"))
        Assert.Equal("Sara Thomas", page.Value("txtPatientName"))
        Assert.Equal("D01", page.Value("HidDocCode"))
        Assert.Equal("000002", page.Value("hdptno"))
        AddLine(page, Line(page, "P001", "Consultation", "1", "300"))
        page.Post("btnadvsav", Vals("hdnedit", "S"))
        Assert.Contains("Data saved successfully", page.Messages())
        Assert.Contains("ConsolidateBill.aspx?from=OPB", page.Html)
    End Sub
End Class
