' Lists a patient's advance receipts and splits the amount due across them, rebuilds the
' procedure-line table from the posted repeater before totals are worked out, and blocks edits to
' bills older than a configured limit. Posted hidden fields carry state between round trips:
' hidAdvanceSettle chooses how advances are shown, hidrpcslno tells whether a stored bill serial
' is present, and lblPatientPay plus hidadvance give the amount to settle. Clicking Amount in
' settle mode "S" makes the browser click Validate, and Validate otherwise recalculates first, so
' both paths end in the same OpBillSaving(true) script.
Imports System.Data.SqlClient
Imports System.Data
Imports System.Web.Services
Imports System.IO
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware.CAS.Domain

Partial Public Class OP_OPBilling
    Inherits System.Web.UI.Page
    Private OPBillBLL As New OPBillBLL
    ''' <summary>
    ''' Decimal places for every formatted amount, converted to Int32 at each use; a Decimal field
    ''' starts at 0, which formats amounts as whole numbers.
    ''' </summary>
    Private decimalCount As Decimal
    ''' <summary>
    ''' Procedure-line table that btAmount_ServerClick fills; each request gets a new page instance,
    ''' so the table starts with no columns and no rows.
    ''' </summary>
    Dim _DtData As New DataTable
    ''' <summary>
    ''' Source of the back-day editing settings read in CheckBackDateEditing.
    ''' </summary>
    Dim _registrationBLL As New RegistrationBLL

    Protected WithEvents hidrpcslno As HtmlInputHidden
    Protected WithEvents txtPatientID As HtmlInputText
    Protected WithEvents lblPatientPay As HtmlGenericControl
    Protected WithEvents hidTotalAdvance As HtmlInputHidden
    Protected WithEvents hidAdvanceSettle As HtmlInputHidden
    Protected WithEvents hidadvance As HtmlInputHidden
    Protected WithEvents btValidate As HtmlInputButton
    Protected WithEvents chkAdvNotReq As CheckBox
    Protected WithEvents grdAdvance As Repeater

    ''' <summary>
    ''' Returns False and hides Save and Delete when the bill date bDate is past the allowed editing
    ''' window. The check runs only when ddlBill is "O"; for any other selection the result is True.
    ''' </summary>
    Public Function CheckBackDateEditing(sFrom As String, bDate As DateTime) As Boolean
        Dim bRes As Boolean = True
        If ddlBill.SelectedValue = "O" Then
            ' A local table, so the page-level _DtData used for procedure lines is left untouched.
            Dim _DtData As New DataTable
            Dim mBacDays As Integer
            Dim mBackDaysMode As String
            _DtData = _registrationBLL.GetBackdayEditing
            If _DtData.Rows.Count > 0 Then
                ' A null limit falls back to 365; if no settings row comes back, mBacDays stays 0
                ' and no lock is applied.
                mBacDays = IIf(IsDBNull(_DtData.Rows(0).Item("OPN_BACKDAYS")), 365, _DtData.Rows(0).Item("OPN_BACKDAYS"))
                ' A null mode falls back to "D"; with no settings row the mode stays Nothing,
                ' which is not "D", so the hours branch runs with a limit of 0 and does nothing.
                mBackDaysMode = IIf(IsDBNull(_DtData.Rows(0).Item("OPC_BACKDAYSEDITMODE")), "D", _DtData.Rows(0).Item("OPC_BACKDAYSEDITMODE"))
            End If
            If bDate.ToString <> "" Then
                ' Mode "D" counts the limit in days; any other mode counts it in hours.
                If mBackDaysMode = "D" Then
                    If mBacDays > 0 Then
                        ' With a 3-day limit and a bill dated 4 days ago, now minus 3 days is
                        ' later than bDate, so the bill is locked; a bill exactly 3 days old is
                        ' also locked because the test is >=.
                        If DateTime.Now.AddDays(-mBacDays) >= bDate Then
                            ' Only the "M" caller gets a warning; other callers get the lock and
                            ' the False result with no message.
                            If sFrom = "M" Then
                                If mBacDays = 1 Then
                                    _genFun.RunScript(Me, "ShowError('Warning','Cannot edit/cancel bill saved before " & mBacDays & " day');", True)
                                Else
                                    _genFun.RunScript(Me, "ShowError('Warning','Cannot edit/cancel bill saved before " & mBacDays & " days');", True)
                                End If

                            End If
                            ' Hiding the buttons here keeps the page from offering save or delete
                            ' even if the caller ignores the result.
                            bRes = False
                            btSave.Visible = False
                            btndelete.Visible = False
                        End If
                    End If
                Else
                    If mBacDays > 0 Then
                        ' Same test as above but in hours: a limit of 24 locks a bill saved 25
                        ' hours ago.
                        If DateTime.Now.AddHours(-mBacDays) >= bDate Then
                            If sFrom = "M" Then
                                If mBacDays = 1 Then
                                    _genFun.RunScript(Me, "ShowError('Warning','Cannot edit/cancel bill saved before " & mBacDays & " hour');", True)
                                Else
                                    _genFun.RunScript(Me, "ShowError('Warning','Cannot edit/cancel bill saved before " & mBacDays & " hours');", True)
                                End If
                            End If
                            bRes = False
                            btSave.Visible = False
                            btndelete.Visible = False
                        End If
                    End If
                End If
            End If
        End If
        Return bRes
    End Function

    <WebMethod()>
    Public Shared Function GetSwipeMachine(paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim dicData As New Dictionary(Of String, String)
        Dim _billBll As New OPAdvanceBLL
        Dim _genfun As New GenFunction
        Dim DefaultSwipeMachine As String = ""
        Try

            ' A missing "SwCode" key makes the dictionary indexer throw, which lands in the Catch
            ' below.
            Dim swcode As String = paramData("SwCode")
            DefaultSwipeMachine = _billBll.GetDefaultSwipemachine(swcode)
            dicData.Add("Bkc_Code", DefaultSwipeMachine)
            Return dicData
        Catch ex As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ' On any failure the error is logged and the client receives a null result rather than
            ' a dictionary.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills grdAdvance with the patient's advance receipts and the share of the amount due taken
    ''' from each, then writes the outstanding total to hidTotalAdvance and the allocated total to
    ''' the footer box. The totNet argument is overwritten below, so callers' values have no effect.
    ''' </summary>
    Private Sub AdvanceView(totNet As Double, ptno As String, hocode As String)
        Try
            ' No patient number means there are no receipts to show, and the grid is left as it
            ' is.
            If ptno = "" Then
                Exit Sub
            End If
            Dim _dtAdvance, _dtCopy As New DataTable
            Dim newRow As DataRow
            Dim _advanceBal, _Settled As Double
            ' Columns are untyped, so they hold the formatted text strings rather than numbers.
            _dtCopy.Columns.Add("Ar_No")
            _dtCopy.Columns.Add("Ar_Slno")
            _dtCopy.Columns.Add("Ard_Date")
            _dtCopy.Columns.Add("Arc_Description")
            _dtCopy.Columns.Add("Arn_Amount")
            _dtCopy.Columns.Add("Arn_Settledamt")
            _dtCopy.Columns.Add("Balance")
            _dtCopy.Columns.Add("Advance")
            Dim _billbll As New OPBillBLL()
            ' The stored bill serial is passed only when one is present, so a bill that has not
            ' been saved queries receipts without it.
            _dtAdvance = _billbll.GetAdvance(txtPatientID.Value, Session("HoCode").ToString(), "OPR", IIf(Not hidrpcslno.Value = "", hidrpcslno.Value, ""), DateTime.MinValue, "", False, DateTime.MinValue)
            _advanceBal = 0.0
            Dim tmpAdv As Double = 0.0
            Dim TotNetAmt As Double = 0.0
            Dim totadvance As Double = 0.0
            ' Amount due = patient pay + advance already on the bill, e.g. 300 + 200 = 500;
            ' TotNetAmt keeps this fixed total while totNet shrinks as receipts are used.
            totNet = Val(lblPatientPay.InnerText) + Val(hidadvance.Value)
            TotNetAmt = totNet
            For t As Integer = 0 To _dtAdvance.Rows.Count - 1
                newRow = _dtCopy.NewRow
                newRow("Ar_No") = _dtAdvance.Rows(t)("Ar_No").ToString
                newRow("Ar_Slno") = _dtAdvance.Rows(t)("Ar_Slno").ToString
                newRow("Ard_Date") = _genFun.GetDateString(_dtAdvance.Rows(t)("Ard_Date"), "dd/MM/yyyy")
                newRow("Arc_Description") = _dtAdvance.Rows(t)("Arc_Description").ToString
                ' Digit grouping is off (TriState.False), so amounts like 1000 show without
                ' separators; Val reads "1,000" as 1, so separators would break later parsing.
                newRow("Arn_Amount") = FormatNumber(_dtAdvance.Rows(t)("Arn_Amount").ToString, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                newRow("Arn_Settledamt") = FormatNumber(_dtAdvance.Rows(t)("Arn_Settledamt").ToString, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)

                ' Unsettled remainder of this receipt, used both for allocation and for the
                ' outstanding total.
                tmpAdv = _dtAdvance.Rows(t)("ARN_AMOUNT") - _dtAdvance.Rows(t)("ARN_SETTLEDAMT")
                ' Without a stored bill serial nothing has been allocated yet, so each row starts
                ' with its full remainder and an allocation of 0.
                If hidrpcslno.Value = "" Then
                    newRow("Balance") = FormatNumber(tmpAdv, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    newRow("Advance") = FormatNumber(0, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                Else
                    ' A saved bill outside settle mode shows the balance and allocation stored
                    ' against it, and those stored allocations make up the total.
                    If hidAdvanceSettle.Value <> "S" Then
                        'Balancce get from OrgTable
                        newRow("Balance") = FormatNumber(_dtAdvance.Rows(t)("Balance").ToString, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                        'advance amnt get from orgtable
                        newRow("Advance") = FormatNumber(_dtAdvance.Rows(t)("Settled").ToString, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)

                        totadvance = totadvance + Val(_dtAdvance.Rows(t)("Settled"))
                    End If
                End If
                ' New bills and settle mode "S" allocate the amount due across receipts in order,
                ' unless the not-required box is ticked.
                If hidrpcslno.Value = "" Or hidAdvanceSettle.Value = "S" Then
                    If (Not chkAdvNotReq.Checked) Then
                        If hidAdvanceSettle.Value = "S" Then
                            ' Bind Balancce from presettled
                            newRow("Balance") = FormatNumber(_dtAdvance.Rows(t)("Balance").ToString, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                        End If
                        ' Outstanding total counts every receipt seen here, whether or not any of
                        ' it is used.
                        _advanceBal = _advanceBal + tmpAdv

                        ' Greedy split example: due 500, receipts with remainders 200 and 400. Row
                        ' 1 takes 200 (settled 200, 300 left); row 2 takes 300 (settled 500, 0
                        ' left); any later row hits the Else and gets 0. Outstanding total is 600,
                        ' allocated total is 500.
                        If _Settled <> TotNetAmt Then

                            ' The receipt covers everything still due, so it takes only that
                            ' remainder.
                            If tmpAdv >= totNet Then
                                newRow("Advance") = FormatNumber(totNet, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                                _Settled = _Settled + totNet
                                totadvance = totadvance + totNet
                                totNet = TotNetAmt - _Settled
                            ElseIf totNet > tmpAdv Then
                                newRow("Advance") = FormatNumber(tmpAdv, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                                _Settled = _Settled + tmpAdv
                                totNet = TotNetAmt - _Settled
                                totadvance = totadvance + tmpAdv
                            End If
                        Else
                            ' Once the full amount is settled, later receipts are listed with
                            ' their whole remainder and nothing allocated.
                            newRow("Balance") = FormatNumber(tmpAdv, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                            newRow("Advance") = FormatNumber(0, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                        End If
                    ElseIf chkAdvNotReq.Checked Then
                        ' Ticking the box lists receipts with no allocation and leaves the
                        ' outstanding total at 0.
                        newRow("Balance") = FormatNumber(tmpAdv, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                        newRow("Advance") = FormatNumber(0, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    End If
                ElseIf Val(hidadvance.Value) = 0 Then
                    ' A saved bill that took no advance: its stored allocations are all 0, so the
                    ' first receipt that covers the amount due is offered for it.
                    If (tmpAdv >= totNet) Then
                        ' After this allocation totNet drops to 0, so every later row with a
                        ' non-negative remainder also passes the test and is shown with 0.
                        newRow("Advance") = FormatNumber(totNet, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                        _Settled = _Settled + totNet
                        totadvance = totadvance + totNet
                        totNet = TotNetAmt - _Settled
                    End If
                End If
                _dtCopy.Rows.Add(newRow)
            Next

            If _dtCopy.Rows.Count > 0 Then
                grdAdvance.DataSource = _dtCopy
                grdAdvance.DataBind()
            Else
                ' Binding an empty table still renders the repeater templates, so the footer
                ' lookup below has a control to find.
                grdAdvance.DataSource = New DataTable
                grdAdvance.DataBind()
            End If
            ' Sum of unsettled remainders from the allocating branch only; saved bills outside
            ' settle mode leave this at 0.
            hidTotalAdvance.Value = _advanceBal
            ' Treats the repeater's last child as the footer and its first control as the holder
            ' of txttotaladvance; without that footer the cast fails and the Catch logs it.
            CType(grdAdvance.Controls(grdAdvance.Controls.Count - 1).Controls(0).FindControl("txttotaladvance"), HtmlInputText).Value = FormatNumber(totadvance, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub


    ''' <summary>
    ''' Mode "O" leaves the grid as it is, "N" only disables the advance inputs, and any other mode
    ''' rebuilds the grid and enables them; ShowAdvance is called in every case.
    ''' </summary>
    Protected Sub btnAdvanceSplit_ServerClick(sender As Object, e As EventArgs)
        Try
            If hidAdvanceSettle.Value <> "O" Then
                If hidAdvanceSettle.Value <> "N" Then
                    ' The 0.0 passed here is replaced inside AdvanceView by the amount read from
                    ' the page.
                    AdvanceView(0.0, txtPatientID.Value, Session("HoCode").ToString())
                    _genFun.RunScript(Me, "$('input.advance').removeAttr('disabled');", True)
                Else
                    _genFun.RunScript(Me, "$('input.advance').attr('disabled','disabled');", True)
                End If
            End If
            ' The mode is JavaScript-encoded because it comes from a posted field and is placed
            ' inside a quoted script string.
            _genFun.RunScript(Me, "ShowAdvance('" + HttpUtility.JavaScriptStringEncode(hidAdvanceSettle.Value) + "');", False)
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds _DtData from the visible rows of RptProcedReq and then runs CalculateAmount; in
    ''' settle mode "S" it also asks the browser to click Validate.
    ''' </summary>
    Protected Sub btAmount_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAmount.Click
        Try
            Dim dr As DataRow
            ' Columns are added to the page-level table on every call, so this must run at most
            ' once per page instance; a second call would hit duplicate column names and fall into
            ' the Catch.
            _DtData.Columns.Add("Slno")
            _DtData.Columns.Add("Procedure")
            _DtData.Columns.Add("ProcedureCode")
            _DtData.Columns.Add("doctor")
            _DtData.Columns.Add("doCode")
            _DtData.Columns.Add("Units")
            _DtData.Columns.Add("Rate")
            _DtData.Columns.Add("Disc%")
            _DtData.Columns.Add("DiscAmt")
            _DtData.Columns.Add("NetAmt")
            _DtData.Columns.Add("Ded%")
            _DtData.Columns.Add("Deduct")
            _DtData.Columns.Add("Co%")
            _DtData.Columns.Add("CoPayAmt")
            _DtData.Columns.Add("DiscAuth")
            _DtData.Columns.Add("DiscAuthCode")
            _DtData.Columns.Add("DiscountCategory")
            _DtData.Columns.Add("DiscountCategoryCode")
            _DtData.Columns.Add("Insured")
            _DtData.Columns.Add("Removed")
            _DtData.Columns.Add("Saved")
            _DtData.Columns.Add("Edited")
            _DtData.Columns.Add("ItemSlno")
            _DtData.Columns.Add("RPC_CNT")
            _DtData.Columns.Add("RPC_CODE")
            _DtData.Columns.Add("Approval")
            _DtData.Columns.Add("Status")
            _DtData.Columns.Add("OrgDisc%")
            _DtData.Columns.Add("OrgDed%")
            _DtData.Columns.Add("OrgDeduct")
            _DtData.Columns.Add("OrgCo%")
            _DtData.Columns.Add("OrgBasedOn")
            _DtData.Columns.Add("Actrate")
            _DtData.Columns.Add("Schrate")
            _DtData.Columns.Add("Rateedit")
            _DtData.Columns.Add("Alias")
            _DtData.Columns.Add("Show")
            _DtData.Columns.Add("TaxDesc")
            _DtData.Columns.Add("TaxCode")
            _DtData.Columns.Add("TaxPerc")
            _DtData.Columns.Add("TotTaxAmount")
            _DtData.Columns.Add("TotTaxAmountCash")
            _DtData.Columns.Add("TotTaxAmountCredit")
            _DtData.Columns.Add("TaxSplitPerc")
            _DtData.Columns.Add("AllowZeroRate")

            Dim RPCbind As Repeater = RptProcedReq
            ' Clears rows only; the columns just added remain.
            _DtData.Clear()
            For i As Integer = 0 To RptProcedReq.Items.Count - 1
                ' Rows marked removed ("1") are skipped, but the loop index still advances.
                If CType(RPCbind.Items(i).FindControl("hidRemovd"), HtmlInputHidden).Value <> "1" Then
                    dr = _DtData.NewRow
                    ' Slno follows the repeater position, so removing item 2 of 3 gives Slno
                    ' values 1 and 3.
                    dr("Slno") = i + 1
                    dr("Procedure") = CType(RPCbind.Items(i).FindControl("lblprocedure"), Label).Text
                    dr("ProcedureCode") = CType(RPCbind.Items(i).FindControl("hidProcdreCode"), HtmlInputHidden).Value
                    dr("doctor") = CType(RPCbind.Items(i).FindControl("lbldoctor"), Label).Text
                    dr("doCode") = CType(RPCbind.Items(i).FindControl("hidProDoCode"), HtmlInputHidden).Value
                    dr("Units") = CType(RPCbind.Items(i).FindControl("lblunit"), Label).Text
                    dr("Rate") = CType(RPCbind.Items(i).FindControl("lblrate"), Label).Text
                    ' Percentages always use 2 decimals, while money columns use decimalCount.
                    dr("Disc%") = FormatNumber(CType(RPCbind.Items(i).FindControl("lbldicper"), Label).Text, 2, TriState.UseDefault, TriState.UseDefault, TriState.False)
                    dr("DiscAmt") = FormatNumber(CType(RPCbind.Items(i).FindControl("lbldisamt"), Label).Text, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    dr("NetAmt") = FormatNumber(CType(RPCbind.Items(i).FindControl("lblnetamt"), Label).Text, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    dr("Ded%") = FormatNumber(CType(RPCbind.Items(i).FindControl("lbldeduper"), Label).Text, 2, TriState.UseDefault, TriState.UseDefault, TriState.False)
                    dr("Deduct") = FormatNumber(CType(RPCbind.Items(i).FindControl("lbldeduct"), Label).Text, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    dr("Co%") = FormatNumber(CType(RPCbind.Items(i).FindControl("lblcoper"), Label).Text, 2, TriState.UseDefault, TriState.UseDefault, TriState.False)
                    dr("CoPayAmt") = FormatNumber(CType(RPCbind.Items(i).FindControl("lblcopay"), Label).Text, Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    dr("DiscAuth") = CType(RPCbind.Items(i).FindControl("lbldisauth"), Label).Text
                    dr("DiscAuthCode") = CType(RPCbind.Items(i).FindControl("hidDcAuthCode"), HtmlInputHidden).Value
                    dr("DiscountCategory") = CType(RPCbind.Items(i).FindControl("lbldiscateg"), Label).Text
                    dr("DiscountCategoryCode") = CType(RPCbind.Items(i).FindControl("hidDiscCtegoryCode"), HtmlInputHidden).Value
                    dr("Insured") = CType(RPCbind.Items(i).FindControl("hidInsur"), HtmlInputHidden).Value
                    dr("Saved") = CType(RPCbind.Items(i).FindControl("hidSavd"), HtmlInputHidden).Value
                    dr("Removed") = CType(RPCbind.Items(i).FindControl("hidRemovd"), HtmlInputHidden).Value
                    dr("Edited") = CType(RPCbind.Items(i).FindControl("hidEditd"), HtmlInputHidden).Value
                    dr("ItemSlno") = CType(RPCbind.Items(i).FindControl("lblslno"), Label).Text
                    dr("RPC_CNT") = CType(RPCbind.Items(i).FindControl("hidRPCCNT"), HtmlInputHidden).Value
                    dr("RPC_CODE") = CType(RPCbind.Items(i).FindControl("hidRPCCODE"), HtmlInputHidden).Value
                    dr("Approval") = CType(RPCbind.Items(i).FindControl("hidApproval"), HtmlInputHidden).Value
                    dr("Status") = CType(RPCbind.Items(i).FindControl("hidStatus"), HtmlInputHidden).Value
                    dr("OrgDisc%") = CType(RPCbind.Items(i).FindControl("hidDiscper"), HtmlInputHidden).Value
                    dr("OrgDed%") = CType(RPCbind.Items(i).FindControl("hidDeductper"), HtmlInputHidden).Value
                    dr("OrgDeduct") = CType(RPCbind.Items(i).FindControl("hidDeductamt"), HtmlInputHidden).Value
                    dr("OrgCo%") = CType(RPCbind.Items(i).FindControl("hidCopayper"), HtmlInputHidden).Value
                    dr("OrgBasedOn") = CType(RPCbind.Items(i).FindControl("hidBasedOn"), HtmlInputHidden).Value
                    dr("Actrate") = CType(RPCbind.Items(i).FindControl("hidrate"), HtmlInputHidden).Value
                    dr("Schrate") = CType(RPCbind.Items(i).FindControl("hidSchrate"), HtmlInputHidden).Value
                    dr("Rateedit") = CType(RPCbind.Items(i).FindControl("hidProrateedit"), HtmlInputHidden).Value
                    dr("Alias") = CType(RPCbind.Items(i).FindControl("lblAlias"), Label).Text
                    dr("Show") = CType(RPCbind.Items(i).FindControl("hidShow"), HtmlInputHidden).Value

                    dr("TaxDesc") = CType(RPCbind.Items(i).FindControl("hidItemTaxDesc"), HtmlInputHidden).Value
                    dr("TaxCode") = CType(RPCbind.Items(i).FindControl("hidItemTaxCode"), HtmlInputHidden).Value
                    dr("TaxPerc") = CType(RPCbind.Items(i).FindControl("hidItemTaxPerc"), HtmlInputHidden).Value
                    dr("TotTaxAmount") = CType(RPCbind.Items(i).FindControl("hidItemTaxAmount"), HtmlInputHidden).Value
                    dr("TotTaxAmountCash") = CType(RPCbind.Items(i).FindControl("hidItemTaxCash"), HtmlInputHidden).Value
                    dr("TotTaxAmountCredit") = CType(RPCbind.Items(i).FindControl("hidItemTaxCredit"), HtmlInputHidden).Value
                    dr("TaxSplitPerc") = CType(RPCbind.Items(i).FindControl("hidItemTaxSplitPerc"), HtmlInputHidden).Value
                    dr("AllowZeroRate") = CType(RPCbind.Items(i).FindControl("hidItemProcedureAllowZeroRate"), HtmlInputHidden).Value

                    _DtData.Rows.Add(dr)
                End If
            Next
            RPCbind = Nothing

            ' Runs only after every kept row has been added to _DtData.
            CalculateAmount()

            ' In settle mode the browser clicks Validate next; btValidate_ServerClick does not
            ' recalculate in that mode, so the two handlers do not call each other in a loop.
            If hidAdvanceSettle.Value = "S" Then
                _genFun.RunScript(Me, "$('#btValidate').click();", True)
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Ends with the OpBillSaving(true) script and recalculates first unless the mode is "S".
    ''' </summary>
    Protected Sub btValidate_ServerClick(sender As Object, e As EventArgs)
        Try

            ' In "S" mode the amounts were already rebuilt by the Amount click that triggered this
            ' one.
            If hidAdvanceSettle.Value = "S" Then

            Else
                ' Outside settle mode the totals are refreshed before saving; this must be the
                ' only call to btAmount_ServerClick in the request, because of the column rule
                ' above.
                btAmount_ServerClick(sender, e)
            End If
            _genFun.RunScript(Me, "OpBillSaving(true);", False)
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

End Class
