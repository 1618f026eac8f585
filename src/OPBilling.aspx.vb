' Handles the outpatient billing page. On the first request, Page_Load reads the billing
' parameters into hidden fields, fills the bill-type, bank-payment, bank, swipe-machine and
' discount-authority lists, and clears the form; when opened from the OP console it also copies
' the query values and runs the patient search. CalculateAmount walks the bill lines held in
' _DtData and sums gross, discount, net, co-payment, deductible and tax over rows not marked
' removed. It splits the amount between patient pay and credit by bill type and by whether a
' scheme code is set, then applies the advance and fills the settlement and return fields.
' decimalCount is set in Page_Load on every request and every FormatNumber call depends on it, so
' the load must run before any calculation. RptProcedReq_ItemDataBound hides removed lines and
' highlights insured lines on the repeater.
#Region "NameSpace"
Imports System.Linq
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports System.Data.SqlClient
Imports System.Data

Imports BE
Imports BL
Imports DAL
Imports System.IO
Imports System.Web.Services
Imports System.Web.Script.Services

Imports CL_Static

Imports System.Web.Services.WebService
Imports System.Reflection
Imports System.Linq.Enumerable
Imports System.Web
#End Region
Partial Class OP_OPBilling
    Inherits System.Web.UI.Page
#Region "Page Load"
    ''' <summary>
    ''' Reads the billing parameters on every request, since decimalCount is not kept between
    ''' requests. On the first request it fills the lists, starts a new bill and, when the OP
    ''' console opened the page, takes its query values and looks the patient up.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Parameters are looked up by the head office code in session; if Session("HoCode") is
        ' missing, calling ToString on Nothing throws a NullReferenceException before anything
        ' else runs.
        Dim dtParam As DataTable = _registrationBLL.GetParamData(Session("HoCode").ToString)
        ' This runs before the postback exit, so postback recalculations format amounts with the
        ' same number of decimals as the first request; only the first parameter row is read.
        If dtParam.Rows.Count > 0 Then decimalCount = dtParam.Rows(0)("opn_decimals")
        ' The lists and hidden fields are filled only once; on postback their items and values
        ' come back from view state and the posted form.
        If IsPostBack Then Exit Sub
        If dtParam.Rows.Count > 0 Then
            ' These flags go into hidden fields so client script and later postbacks can read them
            ' without querying the parameters again.
            hidRateedit.Value = dtParam.Rows(0)("opc_rateedit").ToString
            hidSettlement.Value = dtParam.Rows(0)("opc_settlement").ToString
            hdnUserShift.Value = dtParam.Rows(0)("opc_usershift").ToString
            hdnTaxMode.Value = dtParam.Rows(0)("opc_taxmode").ToString
            hdnTaxonNet.Value = dtParam.Rows(0)("opc_taxonnet").ToString
            ' Keeps a copy of the parameter's tax-on-net value next to the working field
            ' hdnTaxonNet.
            hdnOrgTaxonNet.Value = hdnTaxonNet.Value
        End If
        hidDecimal.Value = decimalCount
        ' CalculateAmount branches on exactly these codes: O for OP, C for cash, R for credit and
        ' M for complimentary.
        ddlBill.Items.Add(New ListItem("OP", "O"))
        ddlBill.Items.Add(New ListItem("Cash", "C"))
        ddlBill.Items.Add(New ListItem("Credit", "R"))
        ddlBill.Items.Add(New ListItem("Complimentary", "M"))
        ' A value of "0" marks the placeholder, meaning no payment mode is chosen.
        ddlBankpymt.Items.Add(New ListItem("--Select--", "0"))
        For Each row As DataRow In OPBillBLL.GetBankPaymentModes().Rows
            ' Each value packs two codes as "type,code", so whatever reads the selection must
            ' split it on the comma.
            ddlBankpymt.Items.Add(New ListItem(row("bpc_desc").ToString, row("bpc_type").ToString & "," & row("bp_code").ToString))
        Next
        ddlBank.DataSource = OPBillBLL.GetBanks() : ddlBank.DataTextField = "bkc_name" : ddlBank.DataValueField = "bkc_code" : ddlBank.DataBind()
        ddlSwipe.Items.Add(New ListItem("--Select--", "0"))
        For Each row As DataRow In OPBillBLL.GetSwipeMachines().Rows
            ' As with bank payment modes, the value joins the bank code and the swipe machine code
            ' with a comma.
            ddlSwipe.Items.Add(New ListItem(row("swc_desc").ToString, row("bkc_code").ToString & "," & row("sw_code").ToString))
        Next
        For Each row As DataRow In OPBillBLL.GetDiscountAuthorities().Rows
            DdlAuthority.Items.Add(New ListItem(row("dac_desc").ToString, row("da_code").ToString))
        Next
        ' Clear runs before the query values are copied, so nothing it resets can overwrite them.
        Clear()
        If Request("from") = "op" Then
            hdfrom.Value = "op"
            ' The patient number goes into both the visible box and a hidden field, so the
            ' original number survives if the box is edited.
            txtPatientID.Value = Request("ptno") : hdptno.Value = Request("ptno")
            hdnopcslno.Value = Request("opcslno") : hdnopno.Value = Request("opno")
            hidrpcslno.Value = Request("rpcslno") : hdrpcslno.Value = Request("rpcslno")
            ' Calls the search handler directly, passing on the load's sender and event args, so
            ' the patient and bill data load without a click.
            btnPatientSearch_ServerClick(sender, e)
        Else
            ' Without the OP console, the outlet and counter default to the session's BLCode and
            ' OpCounter values, and the entry controls start disabled.
            Session("OutletCode") = Session("BLCode")
            Session("CounterCode") = Session("OpCounter")
            DisableControls()
        End If
    End Sub
#End Region

#Region "Methods"
#Region "Calculation Methods"
    ''' <summary>
    ''' Recomputes every total label and the settlement fields from _DtData, the selected bill type,
    ''' the scheme code in hdnsccode and the advance in hidadvance; call it after any line,
    ''' bill-type or payment change.
    ''' </summary>
    Private Sub CalculateAmount()
        Try

            Dim strcashinscredit As String

            Dim dtInsur As New DataTable
            dtInsur = OPBillBLL.GetRPCoPayDeductPercg(hdninsslno.Value)
            If dtInsur.Rows.Count > 0 Then
                strcashinscredit = dtInsur.Rows(0).Item("Op_Coperbasedon").ToString()

            End If


            Dim dblGinTot As Double = 0
            Dim dblDiscount As Double = 0
            Dim dblGTotal As Double = 0
            Dim dblTotNonIn As Double = 0
            Dim dblTotCoPay As Double = 0
            Dim dblTotDeduct As Double = 0
            Dim dblCreditAmount As Double = 0
            Dim dblTotpatPay As Double = 0
            Dim dblTotDisc As Double = 0
            Dim dblactcredit As Double = 0
            Dim dbltax As Double = 0
            Dim dblTotTax As Double = 0
            Dim dbltaxcash As Double = 0
            Dim dblTaxamtcredit As Double = 0
            Dim dblCoPayment As Double = 0
            Dim dblDuduct As Double = 0
            Dim dblTotGross As Double = 0
            Dim dblTotNetNon As Double = 0
            Dim dblTotTaxamtcash As Double = 0
            Dim dblTotTaxamtcredit As Double = 0

            Dim strProcCode As String
            Dim strcashInsur As String
            ' With an empty table the Else branch zeroes every label.
            If _DtData.Rows.Count > 0 Then
                For i As Integer = 0 To _DtData.Rows.Count - 1
                    ' Lines removed from the bill stay in the table with Removed other than "0"
                    ' and are left out of every total.
                    If _DtData.Rows(i).Item("Removed").ToString = "0" Then

                        ' Line gross is units times rate; for example, 2 units at 150 gives 300,
                        ' and a discount of 30 leaves a net of 270.
                        dblTotGross = Convert.ToDouble(_DtData.Rows(i).Item("Units").ToString) * Convert.ToDouble(_DtData.Rows(i).Item("Rate").ToString)
                        dblTotDisc = Convert.ToDouble(_DtData.Rows(i).Item("DiscAmt").ToString)
                        dblTotCoPay = Convert.ToDouble(_DtData.Rows(i).Item("CoPayAmt").ToString)
                        dblTotDeduct = Convert.ToDouble(_DtData.Rows(i).Item("Deduct").ToString)
                        dblTotNetNon = Convert.ToDouble(_DtData.Rows(i).Item("Units").ToString) * Convert.ToDouble(_DtData.Rows(i).Item("Rate").ToString) - Convert.ToDouble(_DtData.Rows(i).Item("DiscAmt").ToString)

                        ' The tax columns may be DBNull; null counts as 0, and the total, cash and
                        ' credit tax portions are summed separately.
                        If Not IsDBNull(_DtData.Rows(i).Item("TotTaxAmount")) Then
                            dbltax = Convert.ToDouble(_DtData.Rows(i).Item("TotTaxAmount").ToString)
                            dblTotTax += dbltax
                        Else
                            dbltax = 0
                        End If

                        If Not IsDBNull(_DtData.Rows(i).Item("TotTaxAmountCash")) Then
                            dbltaxcash = Convert.ToDouble(_DtData.Rows(i).Item("TotTaxAmountCash").ToString)
                            dblTotTaxamtcash += dbltaxcash
                        Else
                            dbltaxcash = 0
                        End If


                        If Not IsDBNull(_DtData.Rows(i).Item("TotTaxAmountCredit")) Then
                            dblTotTaxamtcredit += Convert.ToDouble(_DtData.Rows(i).Item("TotTaxAmountCredit").ToString)

                        End If


                        ' The credit tax is both summed for the hidden total and kept per line,
                        ' because the credit share below adds it line by line.
                        If Not IsDBNull(_DtData.Rows(i).Item("TotTaxAmountCredit")) Then
                            dblTaxamtcredit = Convert.ToDouble(_DtData.Rows(i).Item("TotTaxAmountCredit").ToString)
                        Else
                            dblTaxamtcredit = 0
                        End If
                        strProcCode = _DtData.Rows(i).Item("ProcedureCode").ToString

                        If hdninsslno.Value <> "" Then
                            ' The excluded-category status is only looked up when an insurance
                            ' serial exists; a Nothing result or no serial gives "N", and only "N"
                            ' lines add to hidActcredit.
                            strcashInsur = If(OPBillBLL.GetExcludedCategoryStatus(hdninsslno.Value, strProcCode) IsNot Nothing, OPBillBLL.GetExcludedCategoryStatus(hdninsslno.Value, strProcCode), "N")

                        Else

                            strcashInsur = "N"
                        End If

                        ' Cash bill: the patient pays the full net plus full tax and credit is
                        ' zero; a net of 270 with tax 13.5 adds 283.5 to patient pay.
                        If ddlBill.SelectedValue = "C" Then
                            dblCreditAmount = 0
                            dblactcredit = 0
                            dblTotNonIn = dblTotNonIn + dblTotNetNon

                            dblTotpatPay = dblTotpatPay + dblTotNetNon + dbltax

                        ElseIf ddlBill.SelectedValue = "M" Then
                            dblCreditAmount = 0
                            dblactcredit = 0
                            dblTotNonIn = 0
                            dblTotpatPay = 0
                        ElseIf ddlBill.SelectedValue = "R" Then

                            ' Credit bill without a scheme code: the whole net plus tax goes to
                            ' credit and the patient pays nothing; hidActcredit adds the net
                            ' without tax.
                            If hdnsccode.Value = "" Then

                                dblCreditAmount = dblCreditAmount + dblTotNetNon + dbltax
                                If strcashInsur = "N" Then
                                    dblactcredit = dblactcredit + dblTotNetNon
                                End If
                                dblTotNonIn = dblTotNonIn + 0
                                dblTotpatPay = dblTotpatPay + 0

                            Else
                                ' A line not covered by the scheme is paid in full by the patient,
                                ' with its tax, even on a credit bill.
                                If _DtData.Rows(i).Item("Insured").ToString = "N" Then
                                    dblCreditAmount = dblCreditAmount + 0
                                    dblTotNonIn = dblTotNonIn + dblTotNetNon
                                    dblTotpatPay = dblTotpatPay + dblTotNetNon + dbltax
                                Else
                                    ' For a covered line, credit takes the net less co-payment and
                                    ' deductible plus credit tax, and the patient pays co-payment,
                                    ' deductible and cash tax; net 270, co-pay 27, deduct 20,
                                    ' credit tax 10 and cash tax 3.5 give credit 233 and patient
                                    ' 50.5.
                                    dblCreditAmount = dblCreditAmount + (dblTotNetNon - (dblTotCoPay + dblTotDeduct)) + dblTaxamtcredit
                                    If strcashInsur = "N" Then
                                        dblactcredit = dblactcredit + (dblTotNetNon - (dblTotCoPay + dblTotDeduct))
                                    End If

                                    dblTotNonIn = dblTotNonIn + 0
                                    dblTotpatPay = dblTotpatPay + dblTotCoPay + (dblTotDeduct) + dbltaxcash
                                End If

                            End If

                        ElseIf ddlBill.SelectedValue = "O" Then

                            ' OP bill without a scheme code is charged like a cash bill; with a
                            ' scheme code it splits exactly like a credit bill.
                            If hdnsccode.Value = "" Then
                                dblCreditAmount += 0
                                dblTotNonIn = dblTotNonIn + dblTotNetNon
                                dblTotpatPay = dblTotpatPay + dblTotNetNon + dbltax
                            Else
                                If _DtData.Rows(i).Item("Insured").ToString = "N" Then
                                    dblCreditAmount = dblCreditAmount + 0
                                    dblTotNonIn = dblTotNonIn + dblTotNetNon
                                    dblTotpatPay = dblTotpatPay + dblTotNetNon + dbltax
                                Else
                                    dblCreditAmount = dblCreditAmount + (dblTotNetNon - (dblTotCoPay + dblTotDeduct)) + dblTaxamtcredit
                                    If strcashInsur = "N" Then
                                        dblactcredit = dblactcredit + (dblTotNetNon - (dblTotCoPay + dblTotDeduct))
                                    End If
                                    dblTotNonIn = dblTotNonIn + 0
                                    dblTotpatPay = dblTotpatPay + dblTotCoPay + (dblTotDeduct) + dbltaxcash
                                End If
                            End If
                        End If

                        ' The same value as the net above, recomputed for the grand totals.
                        dblTotNetNon = dblTotGross - dblTotDisc

                        dblDiscount = dblDiscount + dblTotDisc

                        dblGinTot = dblGinTot + dblTotGross
                        dblGTotal = dblGTotal + dblTotNetNon
                        dblCoPayment = dblCoPayment + dblTotCoPay
                        dblDuduct = dblDuduct + dblTotDeduct

                    End If
                Next
                ' hidActcredit holds the credit share without tax, counting only lines not in an
                ' excluded category.
                hidActcredit.Value = dblactcredit
                lblGross.InnerText = FormatNumber(dblGinTot.ToString, Convert.ToInt32(decimalCount), , , False)
                lblDiscount.InnerText = FormatNumber(dblDiscount.ToString, Convert.ToInt32(decimalCount), , , False)
                lblNet.InnerText = FormatNumber(dblGTotal.ToString, Convert.ToInt32(decimalCount), , , False)
                lblCoPayment.InnerText = FormatNumber(dblCoPayment.ToString, Convert.ToInt32(decimalCount), , , False)
                lblDuduct.InnerText = FormatNumber(dblDuduct.ToString, Convert.ToInt32(decimalCount), , , False)
                lblTax.InnerText = FormatNumber(dblTotTax.ToString, Convert.ToInt32(decimalCount), , , False)
                hidTotalTaxCash.Value = FormatNumber(dblTotTaxamtcash.ToString, Convert.ToInt32(decimalCount), , , False)
                hidTotalTaxCredit.Value = FormatNumber(dblTotTaxamtcredit.ToString, Convert.ToInt32(decimalCount), , , False)
                If ddlBill.SelectedItem.Value = "C" Then
                    lblNonInsured.InnerText = FormatNumber(dblTotNonIn, Convert.ToInt32(decimalCount), , , False)
                    lblCreditAmount.InnerText = FormatNumber(0, Convert.ToInt32(decimalCount), , , False)
                    ' On a cash bill the advance is only capped when a registration serial exists:
                    ' if it covers patient pay, it is reduced to patient pay; otherwise it goes
                    ' back to the original advance in hidOrgAdvance.
                    If hidrpcslno.Value <> "" Then
                        If dblTotpatPay <= Val(hidadvance.Value) Then
                            hidadvance.Value = dblTotpatPay
                        Else

                            hidadvance.Value = Val(hidOrgAdvance.Value)
                        End If
                    End If
                    lblAdvance.InnerText = FormatNumber(Val(hidadvance.Value), Convert.ToInt32(decimalCount), , , False)
                    ' The two formatted strings are converted to numbers for the subtraction; with
                    ' an advance of 500 capped to a pay of 283.5, the patient pays 0.
                    lblPatientPay.InnerText = FormatNumber(dblTotpatPay, Convert.ToInt32(decimalCount), , , False) - FormatNumber(lblAdvance.InnerText, Convert.ToInt32(decimalCount), , , False)
                ElseIf ddlBill.SelectedItem.Value = "M" Then
                    lblNonInsured.InnerText = FormatNumber(0, Convert.ToInt32(decimalCount), , , False)
                    lblPatientPay.InnerText = FormatNumber(0, Convert.ToInt32(decimalCount), , , False)

                    lblCreditAmount.InnerText = FormatNumber(0, Convert.ToInt32(decimalCount), , , False)
                    lblAdvance.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                ElseIf ddlBill.SelectedItem.Value = "R" Then
                    lblNonInsured.InnerText = FormatNumber(dblTotNonIn.ToString, Convert.ToInt32(decimalCount), , , False)
                    lblPatientPay.InnerText = FormatNumber(dblTotpatPay.ToString, Convert.ToInt32(decimalCount), , , False)
                    lblCreditAmount.InnerText = FormatNumber(dblCreditAmount.ToString, Convert.ToInt32(decimalCount), , , False)
                    lblAdvance.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                    ' On a credit bill the advance is capped against patient pay without the
                    ' registration-serial check used for cash.
                    If dblTotpatPay <= Val(hidadvance.Value) Then
                        hidadvance.Value = dblTotpatPay
                    Else
                        hidadvance.Value = Val(hidOrgAdvance.Value)
                    End If
                    lblAdvance.InnerText = FormatNumber(Val(hidadvance.Value), Convert.ToInt32(decimalCount), , , False)
                    lblPatientPay.InnerText = FormatNumber(dblTotpatPay, Convert.ToInt32(decimalCount), , , False) - FormatNumber(lblAdvance.InnerText, Convert.ToInt32(decimalCount), , , False)
                Else
                    lblNonInsured.InnerText = FormatNumber(dblTotNonIn.ToString, Convert.ToInt32(decimalCount), , , False)
                    lblPatientPay.InnerText = FormatNumber(dblTotpatPay.ToString, Convert.ToInt32(decimalCount), , , False)
                    lblCreditAmount.InnerText = FormatNumber(dblCreditAmount.ToString, Convert.ToInt32(decimalCount), , , False)
                    lblAdvance.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)

                End If

                ' This cap runs for every bill type, so OP and complimentary bills also get the
                ' advance applied; on a complimentary bill, patient pay is 0 and the advance drops
                ' to 0.
                If Val(hidadvance.Value) >= dblTotpatPay Then
                    hidadvance.Value = dblTotpatPay
                End If
                lblAdvance.InnerText = FormatNumber(Val(hidadvance.Value), Convert.ToInt32(decimalCount), , , False)
                lblPatientPay.InnerText = FormatNumber(dblTotpatPay, Convert.ToInt32(decimalCount), , , False) - FormatNumber(lblAdvance.InnerText, Convert.ToInt32(decimalCount), , , False)
                ' Patient pay is copied into the cash tender box, so by default the whole amount
                ' is assumed to be paid in cash.
                txtpatpayPOP.Value = FormatNumber(Convert.ToDouble(lblPatientPay.InnerText).ToString, hidDecimal.Value, , , False)
                txtcashPOP.Value = FormatNumber(Convert.ToDouble(lblPatientPay.InnerText).ToString, hidDecimal.Value, , , False)
                ' Net payable is patient pay less cheque and card amounts; each empty box counts
                ' as 0.
                Dim dblNetPatPayable As Double = Convert.ToDouble(IIf(Not txtpatpayPOP.Value = "", txtpatpayPOP.Value, "0")) - (Convert.ToDouble(IIf(Not txtcheqPOP.Value = "", txtcheqPOP.Value, "0")) + Convert.ToDouble(IIf(Not txtcreditPOP.Value = "", txtcreditPOP.Value, "0")))

                Dim dblExcess As Double = 0
                ' Cash settled is the smaller of cash and net payable, and the excess is their
                ' difference; with net 283.5 and cash 300, cash settled is 283.5 and the excess is
                ' 16.5.
                If dblNetPatPayable >= Convert.ToDouble(IIf(Not txtcashPOP.Value = "", txtcashPOP.Value, "0")) Then
                    txtcashsettle.Value = FormatNumber(Convert.ToDouble(IIf(Not txtcashPOP.Value = "", txtcashPOP.Value, "0")), Convert.ToInt32(decimalCount), , , False)

                    dblExcess = dblNetPatPayable - Convert.ToDouble(IIf(Not txtcashPOP.Value = "", txtcashPOP.Value, "0"))

                Else
                    txtcashsettle.Value = FormatNumber(dblNetPatPayable, Convert.ToInt32(decimalCount), , , False)
                    dblExcess = Convert.ToDouble(IIf(Not txtcashPOP.Value = "", txtcashPOP.Value, "0")) - dblNetPatPayable

                End If
                ' Total tendered adds cash, cheque and card; in the example above it is 300, and
                ' total settled becomes 300 less the return of 16.5, which is 283.5.
                Dim dblTendered As Double = Convert.ToDouble(IIf(Not txtcashPOP.Value = "", txtcashPOP.Value, "0")) + Convert.ToDouble(IIf(Not txtcheqPOP.Value = "", txtcheqPOP.Value, "0")) + Convert.ToDouble(IIf(Not txtcreditPOP.Value = "", txtcreditPOP.Value, "0"))
                If dblExcess >= 0 Then
                    txtreturnamt.Value = FormatNumber(dblExcess, Convert.ToInt32(decimalCount), , , False)
                    txttotalsettle.Value = FormatNumber((dblTendered - Convert.ToDouble(IIf(Not txtreturnamt.Value = "", txtreturnamt.Value, "0"))), Convert.ToInt32(decimalCount), , , False)
                    lblretnamt.InnerText = "Return Amount"
                Else
                    txttotalsettle.Value = FormatNumber(dblTendered, Convert.ToInt32(decimalCount), , , False)
                    txtreturnamt.Value = FormatNumber(dblExcess, Convert.ToInt32(decimalCount), , , False)
                    lblretnamt.InnerText = "Pending Amount"
                End If
                ' When hdnedit is "S", the lab outlet's separate cash collection flag is copied
                ' for later use on the page.
                If hdnedit.Value = "S" Then

                    Dim dtLab As DataTable = OPBillBLL.GetLabOutlet(Session("HoCode"))
                    If dtLab.Rows.Count > 0 Then
                        hdnopccashcollect.Value = dtLab.Rows(0).Item("OPC_SEP_CASHCOLLECTION").ToString
                    End If
                End If

            Else
                ' The empty-table reset also zeroes the hidden tax totals and hidActcredit, so no
                ' stale figures survive the last line being removed.
                hidActcredit.Value = 0
                lblGross.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                lblDiscount.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                lblNet.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                lblNonInsured.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                lblCoPayment.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                lblDuduct.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                lblPatientPay.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                lblCreditAmount.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                lblTax.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                hidTotalTaxCash.Value = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                hidTotalTaxCredit.Value = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)
                lblAdvance.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), , , False)


            End If
            ' Runs after either branch; with an empty table patient pay is 0, so any non-negative
            ' advance calls AdvanceView.
            If Val(hidadvance.Value) >= dblTotpatPay Then
                AdvanceView(0, txtPatientID.Value, Session("HoCode").ToString())
            End If

        Catch ex As Exception

            ' Exceptions are logged with the method name and raw URL and not rethrown, so the
            ' labels keep whatever values were set before the failure.
            _genFun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try
    End Sub
#End Region

    Protected Sub RptProcedReq_ItemDataBound(sender As Object, e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles RptProcedReq.ItemDataBound
        ' Header and footer items are skipped because the hidden fields and row exist only in the
        ' item templates.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim removed As HtmlInputHidden = DirectCast(e.Item.FindControl("hidRemovd"), HtmlInputHidden)
            ' The hidden value is a string compared to the number 1, so it is converted
            ' numerically; a blank or non-numeric value throws InvalidCastException.
            If removed.Value = 1 Then
                e.Item.Visible = False
            End If

            ' Lines are highlighted only when a scheme code is set; each insured line gets an
            ' inline colour and bold style on its table row.
            If Not (hdnsccode.Value = "") Then
                Dim hidInsur As HtmlInputHidden = DirectCast(e.Item.FindControl("hidInsur"), HtmlInputHidden)


                If hidInsur.Value = "Y" Then
                    Dim rwselected As HtmlTableRow = DirectCast(e.Item.FindControl("rwSeleceted"), HtmlTableRow)

                    rwselected.Attributes.Add("style", "color:#bf816b;font-weight:bold;")

                End If

            End If

        End If
    End Sub
#End Region


End Class
