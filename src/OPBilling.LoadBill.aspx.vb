' Loads one saved bill for the page: line items are read into a text-only DataTable that is bound
' to the RptProcedReq repeater, and the first result row fills the header totals, tax hidden
' fields and advance amount. The settlement fields are then seeded from the patient-payable
' amount. Row-level delete, edit, add and save controls are hidden or disabled from four inputs:
' each item's code, the back-date check, the billed flag and the request's "from" value. A final
' server check can block saving and show a warning. Every step runs inside one Try, so a failure
' is logged and whatever was already set on the page stays as it is.
#Region "Imports"

Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Math
Imports System.Globalization
Imports System.Web
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
#End Region

Partial Class OP_OPBilling
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds the grid rows from OpbillBLL.GetRPLoadOPBill, then applies the locks and scripts.
    ''' Later steps depend on values set while reading rows: backDateAllowed, billedtick and
    ''' copaybasedon are only filled when the query returns at least one row, and otherwise keep
    ''' their defaults (False, False, Nothing). With defaults, the lock loop has no items to visit
    ''' and no copay panel script is sent.
    ''' </summary>
    Private Sub LoadBilledDeatils(ByVal rpcslno As String, ByVal type As String)
        Dim dtloadop As New DataTable
        Dim dtr As DataRow
        Dim dtrpardet As DataTable
        Dim copaybasedon As String
        Dim strVal As String
        Dim backDateAllowed As Boolean
        Dim OpbillBLL As New OPBillBLL
        Dim dtparamdetails As DataTable
        Dim billedtick As Boolean
        Dim appstatus As String
        dtrpardet = New DataTable
        Dim balanceAmount As Double
        Dim Excesstotal As Double
        Dim tenderedAmount As Double
        Dim refundAmount As Decimal
        ' A Date set to Nothing holds DateTime.MinValue until a row supplies the bill date shown
        ' on lblBillDate.
        Dim dtRegDate As Date = Nothing

        Try
            ' Columns.Add(name) creates String columns, so every amount below is stored as
            ' already-formatted text, not as a number.
            dtrpardet.Columns.Add("Slno")
            dtrpardet.Columns.Add("Procedure")
            dtrpardet.Columns.Add("ProcedureCode")
            dtrpardet.Columns.Add("Doctor")
            dtrpardet.Columns.Add("DoCode")
            dtrpardet.Columns.Add("Units")
            dtrpardet.Columns.Add("Rate")
            dtrpardet.Columns.Add("Disc%")
            dtrpardet.Columns.Add("DiscAmt")
            dtrpardet.Columns.Add("NetAmt")
            dtrpardet.Columns.Add("Ded%")
            dtrpardet.Columns.Add("Deduct")
            dtrpardet.Columns.Add("Co%")
            dtrpardet.Columns.Add("CoPayAmt")
            dtrpardet.Columns.Add("DiscAuth")
            dtrpardet.Columns.Add("DiscAuthCode")
            dtrpardet.Columns.Add("DiscountCategory")
            dtrpardet.Columns.Add("DiscountCategoryCode")
            dtrpardet.Columns.Add("Saved")
            dtrpardet.Columns.Add("Removed")
            dtrpardet.Columns.Add("Edited")
            dtrpardet.Columns.Add("RPC_CNT")
            dtrpardet.Columns.Add("RPC_CODE")

            dtrpardet.Columns.Add("Insured")
            dtrpardet.Columns.Add("ItemSlno")
            dtrpardet.Columns.Add("Approval")
            dtrpardet.Columns.Add("Status")
            dtrpardet.Columns.Add("OrgDisc%")
            dtrpardet.Columns.Add("OrgDed%")
            dtrpardet.Columns.Add("OrgDeduct")
            dtrpardet.Columns.Add("OrgCo%")
            dtrpardet.Columns.Add("OrgBasedOn")
            dtrpardet.Columns.Add("Actrate")
            dtrpardet.Columns.Add("Schrate")
            dtrpardet.Columns.Add("Rateedit")
            dtrpardet.Columns.Add("Alias")
            dtrpardet.Columns.Add("Show")
            dtrpardet.Columns.Add("TaxDesc")
            dtrpardet.Columns.Add("TaxCode")
            dtrpardet.Columns.Add("TaxPerc")
            dtrpardet.Columns.Add("TotTaxAmount")
            dtrpardet.Columns.Add("TotTaxAmountCash")
            dtrpardet.Columns.Add("TotTaxAmountCredit")
            dtrpardet.Columns.Add("TaxSplitPerc")
            dtrpardet.Columns.Add("AllowZeroRate")
            ' The repeater is bound to this result even when it is empty, so the grid then renders
            ' with no rows.
            dtloadop = OpbillBLL.GetRPLoadOPBill(rpcslno, hdnopcslno.Value)
            billedtick = False

            If dtloadop.Rows.Count > 0 Then
                ' The copay basis comes from the first row only; it later picks which copay panel
                ' is shown when an insurance serial is present.
                copaybasedon = dtloadop.Rows(0)("Basedon").ToString()
                ' The RPD_DATE value is formatted to "dd/MM/yyyy" text and parsed back with the
                ' same pattern, so only the date part reaches dtRegDate.
                _genFun.ConvertToDate(Convert.ToDateTime(dtloadop.Rows(0)("RPD_DATE").ToString()).ToString("dd/MM/yyyy"), dtRegDate, "dd/MM/yyyy")
                ' The result of CheckBackDateEditing is used only by the lock loop after binding,
                ' where False hides the delete and edit buttons on every row.
                backDateAllowed = CheckBackDateEditing("M", dtloadop.Rows(0)("RPD_DATE"))
                hidBilldate.Value = dtloadop.Rows(0)("RPD_DATE")

                For i As Integer = 0 To dtloadop.Rows.Count - 1
                    dtr = dtrpardet.NewRow()
                    ' Slno is 1-based: the first row is 1. ItemSlno copies it later.
                    dtr("Slno") = (i + 1)
                    dtr("Procedure") = dtloadop.Rows(i)("PDC_DESC").ToString()

                    dtr("ProcedureCode") = dtloadop.Rows(i)("PD_CODE").ToString()
                    dtr("Doctor") = dtloadop.Rows(i)("DOC_NAME").ToString()
                    dtr("DoCode") = dtloadop.Rows(i)("DO_CODE").ToString()
                    dtr("Units") = dtloadop.Rows(i)("rpn_qty").ToString()

                    dtr("Rate") = FormatNumber(dtloadop.Rows(i)("rpn_rate").ToString(), CInt(decimalCount), , , TriState.False)
                    dtr("Disc%") = FormatNumber(dtloadop.Rows(i)("RPN_DISPER").ToString(), 2, , , TriState.False)
                    dtr("DiscAmt") = FormatNumber(dtloadop.Rows(i)("RPN_DISAMT").ToString(), CInt(decimalCount), , , TriState.False)
                    dtr("NetAmt") = FormatNumber(dtloadop.Rows(i)("RPN_NETAMT").ToString(), CInt(decimalCount), , , TriState.False)
                    dtr("Ded%") = FormatNumber(dtloadop.Rows(i)("OPN_DEDUCTPER").ToString(), 2, , , TriState.False)
                    dtr("Deduct") = FormatNumber(dtloadop.Rows(i)("RPN_DEDUCT").ToString(), CInt(decimalCount), , , TriState.False)
                    dtr("Co%") = FormatNumber(dtloadop.Rows(i)("RPN_COPAYMENTPER").ToString(), 2, , , TriState.False)
                    dtr("CoPayAmt") = FormatNumber(dtloadop.Rows(i)("RPN_COPAYMENT").ToString(), CInt(decimalCount), , , TriState.False)
                    dtr("DiscAuth") = dtloadop.Rows(i)("DAC_DESC").ToString()
                    dtr("DiscAuthCode") = dtloadop.Rows(i)("DA_CODE").ToString()
                    dtr("DiscountCategory") = dtloadop.Rows(i)("DCC_DESC").ToString()
                    dtr("DiscountCategoryCode") = dtloadop.Rows(i)("DC_CODE").ToString()

                    dtr("Saved") = dtloadop.Rows(i)("Saved").ToString()
                    dtr("Removed") = dtloadop.Rows(i)("Removed").ToString()
                    dtr("Edited") = dtloadop.Rows(i)("Edited").ToString()
                    dtr("RPC_CNT") = dtloadop.Rows(i)("RPC_CNT").ToString()
                    dtr("RPC_CODE") = dtloadop.Rows(i)("RPC_CODE").ToString()
                    ' The Org columns repeat the loaded discount, deduction and copay values next
                    ' to the editable ones. Actrate and Schrate are both filled from rpn_rate.
                    dtr("OrgDisc%") = FormatNumber(dtloadop.Rows(i)("RPN_DISPER").ToString(), 2, , , TriState.False)
                    dtr("OrgDed%") = FormatNumber(dtloadop.Rows(i)("OPN_DEDUCTPER").ToString(), 2, , , TriState.False)
                    dtr("OrgDeduct") = FormatNumber(dtloadop.Rows(i)("RPN_DEDUCT").ToString(), CInt(decimalCount), , , TriState.False)
                    dtr("OrgCo%") = FormatNumber(dtloadop.Rows(i)("RPN_COPAYMENTPER").ToString(), 2, , , TriState.False)
                    dtr("OrgBasedOn") = dtloadop.Rows(i)("BasedOn").ToString()
                    dtr("Actrate") = FormatNumber(dtloadop.Rows(i)("rpn_rate").ToString(), CInt(decimalCount), , , TriState.False)
                    dtr("Schrate") = FormatNumber(dtloadop.Rows(i)("rpn_rate").ToString(), CInt(decimalCount), , , TriState.False)
                    dtr("Rateedit") = dtloadop.Rows(i)("Pdc_Ratedit").ToString()
                    dtr("Alias") = dtloadop.Rows(i)("Pdc_Alias").ToString()
                    ' Only the exact text "Y" marks the item as insured. A DBNull becomes ""
                    ' through ToString and therefore gives "N". The same flag fills both Insured
                    ' and Status.
                    If dtloadop.Rows(i)("RPC_SCHEME").ToString() = "Y" Then
                        appstatus = "Y"
                    Else
                        appstatus = "N"
                    End If
                    dtr("Insured") = appstatus
                    dtr("Status") = appstatus
                    dtr("ItemSlno") = dtr("Slno").ToString()
                    dtr("Show") = dtloadop.Rows(i)("Billitem").ToString()

                    ' Missing tax description or code becomes an empty string instead of DBNull.
                    dtr("TaxDesc") = IIf(IsDBNull(dtloadop.Rows(i)("TaxDesc")), "", dtloadop.Rows(i)("TaxDesc"))
                    dtr("TaxCode") = IIf(IsDBNull(dtloadop.Rows(i)("TaxCode")), "", dtloadop.Rows(i)("TaxCode"))
                    dtr("TaxPerc") = IIf(IsDBNull(dtloadop.Rows(i)("TaxPerc")), FormatNumber("0", 2, , , TriState.False), FormatNumber(dtloadop.Rows(i)("TaxPerc").ToString(), 2, , , TriState.False))

                    dtr("TotTaxAmount") = IIf(IsDBNull(dtloadop.Rows(i)("TotTaxAmount")), FormatNumber("0", CInt(decimalCount), , , TriState.False), FormatNumber(dtloadop.Rows(i)("TotTaxAmount").ToString(), CInt(decimalCount), , , TriState.False))
                    dtr("TotTaxAmountCash") = IIf(IsDBNull(dtloadop.Rows(i)("TotTaxAmountCash")), FormatNumber("0", CInt(decimalCount)), FormatNumber(dtloadop.Rows(i)("TotTaxAmountCash").ToString(), CInt(decimalCount)))
                    dtr("TotTaxAmountCredit") = IIf(IsDBNull(dtloadop.Rows(i)("TotTaxAmountCredit")), FormatNumber("0", CInt(decimalCount), , , TriState.False), FormatNumber(dtloadop.Rows(i)("TotTaxAmountCredit").ToString(), CInt(decimalCount), , , TriState.False))
                    dtr("TaxSplitPerc") = IIf(IsDBNull(dtloadop.Rows(i)("TaxSplitPerc")), FormatNumber("0", CInt(decimalCount), , , TriState.False), FormatNumber(dtloadop.Rows(i)("TaxSplitPerc").ToString(), CInt(decimalCount), , , TriState.False))
                    ' AllowZeroRate defaults to "N" when the column is null.
                    dtr("AllowZeroRate") = IIf(IsDBNull(dtloadop.Rows(i)("AllowZeroRate")), "N", dtloadop.Rows(i)("AllowZeroRate").ToString())


                    ' One row whose Billed is anything other than "N" marks the whole bill as
                    ' billed. An empty or null value counts as billed too, because "" <> "N".
                    If dtloadop.Rows(i)("Billed").ToString() <> "N" Then
                        billedtick = True
                    End If

                    dtrpardet.Rows.Add(dtr)
                    dtrpardet.AcceptChanges()
                Next

                ' Header totals and labels are read only from row 0, whatever the other rows hold.
                lblBillNo.InnerText = dtloadop.Rows(0)("RP_NO").ToString()
                lblBillDate.InnerText = dtRegDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                lblGross.InnerText = FormatNumber(dtloadop.Rows(0)("GROAMT").ToString(), CInt(decimalCount), , , TriState.False)
                lblDiscount.InnerText = FormatNumber(dtloadop.Rows(0)("DISAMT").ToString(), CInt(decimalCount), , , TriState.False)
                lblNet.InnerText = FormatNumber(dtloadop.Rows(0)("NETAMT").ToString(), CInt(decimalCount), , , TriState.False)
                lblNonInsured.InnerText = FormatNumber(dtloadop.Rows(0)("rpn_noninsred").ToString(), CInt(decimalCount), , , TriState.False)
                lblCoPayment.InnerText = FormatNumber(dtloadop.Rows(0)("RPN_TOTCOPAYMENT").ToString(), CInt(decimalCount), , , TriState.False)
                lblDuduct.InnerText = FormatNumber(dtloadop.Rows(0)("RPN_TOTDEDUCT").ToString(), CInt(decimalCount), , , TriState.False)
                lblPatientPay.InnerText = FormatNumber(dtloadop.Rows(0)("RPN_PTPAYABLE").ToString(), CInt(decimalCount), , , TriState.False)
                hidPtpay.Value = dtloadop.Rows(0)("RPN_PTPAYABLE").ToString()
                lblCreditAmount.InnerText = FormatNumber(dtloadop.Rows(0)("RPN_CREDIT").ToString(), CInt(decimalCount), , , TriState.False)
                ' Null tax totals fall back to a zero formatted to decimalCount places; otherwise
                ' the stored value is formatted the same way.
                lblTax.InnerText = FormatNumber(IIf(IsDBNull(dtloadop.Rows(0)("RPN_TOTTAX")), FormatNumber("0", CInt(decimalCount), , , TriState.False), dtloadop.Rows(0)("RPN_TOTTAX").ToString()), CInt(decimalCount), , , TriState.False)
                hidTotalTaxCash.Value = FormatNumber(IIf(IsDBNull(dtloadop.Rows(0)("RPN_TOTTAXCH")), FormatNumber("0", CInt(decimalCount), , , TriState.False), dtloadop.Rows(0)("RPN_TOTTAXCH").ToString()), CInt(decimalCount), , , TriState.False)
                hidTotalTaxCredit.Value = FormatNumber(IIf(IsDBNull(dtloadop.Rows(0)("RPN_TOTTAXCR")), FormatNumber("0", CInt(decimalCount), , , TriState.False), dtloadop.Rows(0)("RPN_TOTTAXCR").ToString()), CInt(decimalCount), , , TriState.False)
                hidActcredit.Value = FormatNumber(IIf(IsDBNull(dtloadop.Rows(0)("RPN_ACTCREDIT")), FormatNumber("0", CInt(decimalCount), , , TriState.False), dtloadop.Rows(0)("RPN_ACTCREDIT").ToString()), CInt(decimalCount), , , TriState.False)
                ' Missing flags default to "N" for tax on net and "Y" for tax required.
                hdnTaxonNet.Value = IIf(IsDBNull(dtloadop.Rows(0)("RPC_TAXONNET")), "N", dtloadop.Rows(0)("RPC_TAXONNET"))
                hdnTaxRqd.Value = IIf(IsDBNull(dtloadop.Rows(0)("VSC_TAXREQ")), "Y", dtloadop.Rows(0)("VSC_TAXREQ"))

                ' Patient payable is parsed back from the label text and formatted with hidDecimal
                ' places. Both the patient-pay and cash popup fields start at this amount.
                txtpatpayPOP.Value = FormatNumber((Convert.ToDouble(lblPatientPay.InnerText)).ToString(), CInt(hidDecimal.Value), , , TriState.False)
                txtcashPOP.Value = FormatNumber((Convert.ToDouble(lblPatientPay.InnerText)).ToString(), CInt(hidDecimal.Value), , , TriState.False)
                lblAdvance.InnerText = FormatNumber(dtloadop.Rows(0)("rpn_advamount").ToString(), CInt(hidDecimal.Value), , , TriState.False)
                hidadvance.Value = dtloadop.Rows(0)("rpn_advamount").ToString()
                ' Val returns 0 for text that does not start with a number, so an empty advance
                ' becomes 0.
                hidOrgAdvance.Value = Val(hidadvance.Value)
                ' Balance is patient payable minus cheque plus credit, and any empty field counts
                ' as 0. Example: payable 100, cheque 30, credit empty gives a balance of 70.
                balanceAmount = Convert.ToDouble(IIf(Not txtpatpayPOP.Value = "", txtpatpayPOP.Value, "0")) - (Convert.ToDouble(IIf(Not txtcheqPOP.Value = "", txtcheqPOP.Value, "0")) + Convert.ToDouble(IIf(Not txtcreditPOP.Value = "", txtcreditPOP.Value, "0")))
                Excesstotal = 0
                ' In both branches Excesstotal is the non-negative gap between balance and cash.
                ' With balance 70 and cash 100 the Else branch runs: cash settle becomes 70 and
                ' Excesstotal becomes 30. With cheque and credit empty, balance equals cash (100),
                ' so cash settle is 100 and Excesstotal is 0.
                If (balanceAmount >= Convert.ToDouble(IIf(Not txtcashPOP.Value = "", txtcashPOP.Value, "0"))) Then
                    txtcashsettle.Value = FormatNumber(Convert.ToDouble(IIf(Not txtcashPOP.Value = "", txtcashPOP.Value, "0")), CInt(decimalCount), , , TriState.False)
                    Excesstotal = balanceAmount - Convert.ToDouble(IIf(Not txtcashPOP.Value = "", txtcashPOP.Value, "0"))
                Else
                    txtcashsettle.Value = FormatNumber(balanceAmount, CInt(decimalCount), , , TriState.False)
                    Excesstotal = Convert.ToDouble(IIf(Not txtcashPOP.Value = "", txtcashPOP.Value, "0")) - balanceAmount

                End If

                ' Tendered is cash plus cheque plus credit. In the example above that is 100 + 30
                ' + 0 = 130.
                tenderedAmount = Convert.ToDouble(IIf(Not txtcashPOP.Value = "", txtcashPOP.Value, "0")) + Convert.ToDouble(IIf(Not txtcheqPOP.Value = "", txtcheqPOP.Value, "0")) + Convert.ToDouble(IIf(Not txtcreditPOP.Value = "", txtcreditPOP.Value, "0"))
                ' With Excesstotal 30, the return field shows 30 and the total settled becomes 130
                ' - 30 = 100, labelled "Return Amount".
                If Excesstotal >= 0 Then
                    txtreturnamt.Value = FormatNumber(Excesstotal, CInt(decimalCount), , , TriState.False)
                    txttotalsettle.Value = FormatNumber(tenderedAmount - (Convert.ToDouble(IIf(Not txtreturnamt.Value = "", txtreturnamt.Value, "0"))), CInt(decimalCount), , , TriState.False)
                    lblretnamt.InnerText = "Return Amount"
                Else
                    txttotalsettle.Value = FormatNumber(tenderedAmount, CInt(decimalCount), , , TriState.False)
                    txtreturnamt.Value = FormatNumber(Excesstotal, CInt(decimalCount), , , TriState.False)
                    lblretnamt.InnerText = "Pending Amount"
                End If

                ' When any amount has been refunded against this bill, the refund is shown and the
                ' delete and add buttons are disabled on the client through jQuery, so the loaded
                ' items cannot be changed.
                refundAmount = OpbillBLL.GetAmountBillRefund(rpcslno)
                If refundAmount > 0 Then
                    lblcancel.Text = "Refunded Amount " + FormatNumber(refundAmount, CInt(decimalCount), , , TriState.False)
                    lblcancel.Visible = True
                    _genFun.RunScript(Me, "$('#btndelete,#RptProcedReq_imgAdd,#RptProcedReq_ImageButton4,input[id*=ImageButton1],input[id*=imgDelete]').attr('disabled','disabled')", True)
                End If
            End If

            RptProcedReq.DataSource = dtrpardet
            RptProcedReq.DataBind()
            ' AdvanceView receives 0, the patient ID from the page and the session's HoCode.
            AdvanceView(0, txtPatientID.Value, Session("HoCode").ToString())

            ' A row is locked when its RPC code is not "OT", or back-dating is not allowed, or the
            ' bill is billed and the request's "from" is not "op". A single locked row is enough
            ' to hide the page-level delete button and disable the add buttons for the whole grid.
            For i As Integer = 0 To RptProcedReq.Items.Count - 1
                If Not (CType(RptProcedReq.Items(i).FindControl("hidRPCCODE"), HtmlInputHidden).Value = "OT") Or Not (backDateAllowed) Or ((billedtick) And Not (Request("from") = "op")) Then
                    CType(RptProcedReq.Items(i).FindControl("imgDelete"), ImageButton).Visible = False
                    btndelete.Visible = False

                    _genFun.RunScript(Me, "$('#RptProcedReq_imgAdd,#RptProcedReq_ImageButton4').attr('disabled','disabled')", True)

                    ' The edit button on a locked row is hidden only when back-dating is refused
                    ' or the bill is billed. A row that is locked only because its code is not
                    ' "OT" keeps its edit button.
                    If Not (backDateAllowed) Or billedtick Then
                        CType(RptProcedReq.Items(i).FindControl("ImageButton1"), ImageButton).Visible = False
                    End If
                    ' Saving is hidden once the bill is billed.
                    If billedtick Then
                        btSave.Visible = False
                    End If
                End If
            Next

            ' The repeater's first control is its header item. The alias column heading reads "CPT
            ' Code" when the parameter is "Y" and "Alias" for any other value. A null value leaves
            ' the heading as it is.
            dtparamdetails = New RegistrationBLL().GetParamData(Session("HoCode").ToString())
            If (dtparamdetails.Rows.Count > 0) Then
                If Not IsDBNull(dtparamdetails.Rows(0)("opc_cptentryinbilling")) Then
                    If dtparamdetails.Rows(0)("opc_cptentryinbilling").ToString() = "Y" Then
                        CType(RptProcedReq.Controls(0).Controls(0).FindControl("lblalias"), Label).Text = "CPT Code"
                    Else
                        CType(RptProcedReq.Controls(0).Controls(0).FindControl("lblalias"), Label).Text = "Alias"
                    End If
                End If
            End If
            ' Keeps the patient-payable text exactly as it was loaded, before any change is made
            ' on the page.
            hdnbeforecr.Value = lblPatientPay.InnerText
            hdndayclose.Value = OpbillBLL.GetOPdaycloseOPBill(hdrpcslno.Value, Session("OpCounter").ToString)
            ' The day-close value is cleared when the request comes "from" "op" and the bill type
            ' is "O".
            If Request("from") = "op" And ddlBill.SelectedValue = "O" Then
                hdndayclose.Value = ""
            End If
            ' The repeater's last control is its footer entry row. Its doctor fields are prefilled
            ' from the page's doctor and doctor code.
            With RptProcedReq.Controls(RptProcedReq.Controls.Count - 1).Controls(0)
                CType(.FindControl("txtproDoctor"), HtmlInputText).Value = txtDoctor.Value
                CType(.FindControl("hidFootDoCode"), HtmlInputHidden).Value = HidDocCode.Value

                ' In edit mode "E" for bill type "O" reached from "op", the footer's procedure,
                ' alias, units and doctor inputs are disabled, so no new item can be entered.
                If hdnedit.Value = "E" And ddlBill.SelectedValue = "O" And hdfrom.Value = "op" Then
                    CType(.FindControl("TxtProcedurelist"), HtmlInputText).Disabled = True
                    CType(.FindControl("txtAlias"), HtmlInputText).Disabled = True
                    CType(.FindControl("txtUnits"), HtmlInputText).Disabled = True
                    CType(.FindControl("txtproDoctor"), HtmlInputText).Disabled = True

                End If

            End With

            ' Runs only when an insurance serial is present. "N", "G" and "D" each show one copay
            ' panel and hide the other two, and any other basis sends no script.
            If Not hdninsslno.Value = "" Then
                If copaybasedon = "N" Then
                    _genFun.RunScript(Me, "$('#DivCopayNet').show(); $('#DivCopayGross').hide();$('#DivDiscountAftCopay').hide();", True)
                ElseIf copaybasedon = "G" Then
                    _genFun.RunScript(Me, "$('#DivCopayGross').show(); $('#DivCopayNet').hide();$('#DivDiscountAftCopay').hide();", True)
                ElseIf copaybasedon = "D" Then
                    _genFun.RunScript(Me, "$('#DivDiscountAftCopay').show(); $('#DivCopayNet').hide();$('#DivCopayGross').hide();", True)

                End If
            End If

            ' CheckForOpBilling gets the serial, the edit mode, the client IP and the "from"
            ' value, with "" used when "from" is absent. Any reply other than exactly "success" is
            ' treated as a block message.
            strVal = OpbillBLL.CheckForOpBilling(hidrpcslno.Value, hdnedit.Value, _genFun.GetClientIPAddress(), IIf(Request("from") = Nothing, "", Request("from")))
            If strVal <> "success" Then
                btSave.Enabled = False

                _genFun.RunScript(Me, "$('#btndelete').attr('disabled','disabled')", True)
                ' The returned message is placed inside a single-quoted script argument for
                ' ShowError, and the loading overlay is hidden.
                _genFun.RunScript(Me, "ShowError('Warning','" & strVal & "');$('#divLoading').css('display', 'none');", False)
                Exit Sub
            End If
        Catch ex As Exception
            ' Exceptions are written to the log file with the method name and raw URL and are not
            ' rethrown, so the page renders with whatever was set before the failure.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

End Class
