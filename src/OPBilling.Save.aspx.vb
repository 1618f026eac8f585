Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Collections.Generic
Imports System.Web.Script.Services
Imports System.Web.Script.Serialization

Imports Microsoft.VisualBasic
Imports System.Web.Configuration
Imports System.Data
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain


Partial Class OP_OPBilling
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

#Region "Function"


    ''' <summary>
    ''' Builds one bill header and its detail rows from the page's controls and passes them to
    ''' OPBillBLL.SaveOPBill in a single call, returning that call's result. Amounts read from
    ''' display labels have their thousands commas stripped first, because the labels show grouped
    ''' numbers.
    ''' </summary>
    Private Function SaveBilling() As String
        Dim OPBillBLL As New OPBillBLL
        Dim objOPBillingsDTO As New OPBillingsDTO
        Dim objAppLogDto As New ApplogDto
        Try
            objOPBillingsDTO.BL_CODE = Session("OutletCode").ToString
            objOPBillingsDTO.RPC_TYPE = "O"
            objOPBillingsDTO.PT_NO = txtPatientID.Value
            objOPBillingsDTO.SA_CODE = hidSalutation.Value
            objOPBillingsDTO.PTC_NAME = txtPatientName.Value
            objOPBillingsDTO.RPC_CACR = ddlBill.SelectedValue
            objOPBillingsDTO.CU_CODE = hidCustCode.Value
            objOPBillingsDTO.DO_CODE = HidDocCode.Value
            objOPBillingsDTO.RPN_NETAMT = lblNet.InnerText.Replace(",", "")
            ' FormatNumber rounds to decimalCount places, and its last argument switches digit
            ' grouping off, so CDbl gets a plain number. For example, "1,234.567" becomes
            ' "1234.567", which with decimalCount 2 gives "1234.57" and then 1234.57.
            objOPBillingsDTO.RPN_TOTTAX = CDbl(FormatNumber(lblTax.InnerText.Replace(",", ""), Convert.ToInt32(decimalCount), , , TriState.False))
            objOPBillingsDTO.RPN_TOTTAXCH = CDbl(FormatNumber(hidTotalTaxCash.Value, Convert.ToInt32(decimalCount), , , TriState.False))
            objOPBillingsDTO.RPN_TOTTAXCR = CDbl(FormatNumber(hidTotalTaxCredit.Value, Convert.ToInt32(decimalCount), , , TriState.False))

            objOPBillingsDTO.RPC_TAXONNET = hdnTaxonNet.Value
            Dim strDate As String = ""
            Dim dtItems As New DataTable
            ' The bill date comes from the working date returned by GetDate, joined to the current
            ' time of day. Today's date is used only when GetDate returns no rows.
            dtItems = OPBillBLL.GetDate()
            If dtItems.Rows.Count > 0 Then
                Dim dt = CDate(dtItems.Rows(0)("opd_wdate").ToString).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                strDate = dt + " " + TimeOfDay.ToString("hh:mm:ss tt")

            Else
                Dim dt = DateTime.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                strDate = dt + " " + TimeOfDay.ToString("hh:mm:ss tt")
            End If

            Dim dtSystemDate As DateTime
            ' This pattern must match the string built above: day/month/year, then a 12-hour time
            ' with an AM/PM designator.
            _genFun.ConvertToDate(strDate, dtSystemDate, "dd/MM/yyyy hh:mm:ss tt")
            objOPBillingsDTO.RPD_DATE = dtSystemDate
            ' The receipt number depends on the outlet, the bill type and the HoCode session
            ' value.
            objOPBillingsDTO.RP_NO = OPBillBLL.GetRPNo(Session("OutletCode").ToString, ddlBill.SelectedValue, Session("HoCode").ToString)
            objOPBillingsDTO.RPC_ENT = "B"
            objOPBillingsDTO.CN_CODE = Session("CounterCode").ToString
            ' The first two characters of the serial from GetRPSlNo are replaced by the HoCode.
            ' For example, "AB0123" with HoCode "H1" becomes "H10123".
            objOPBillingsDTO.RPC_SLNO = OPBillBLL.GetRPSlNo(Date.Now.Year, Session("HoCode").ToString).Remove(0, 2).Insert(0, Session("HoCode").ToString)
            objOPBillingsDTO.RPN_GROAMT = lblGross.InnerText.Replace(",", "")
            objOPBillingsDTO.RPN_DISAMT = lblDiscount.InnerText.Replace(",", "")
            ' A new bill starts with refund, collected, adjustment, balance and outstanding
            ' amounts all at zero.
            objOPBillingsDTO.RPN_REFUND = "0.00"
            objOPBillingsDTO.RPN_COLLECTED = "0.00"
            objOPBillingsDTO.RPN_ADJPAID = "0.00"
            objOPBillingsDTO.RPN_ADJRECV = "0.00"
            objOPBillingsDTO.RPN_BALANCE = "0.00"
            objOPBillingsDTO.RPN_OUTSTAND = "0.00"


            ' If GetLabOutlet returns no row, RPC_CANCEL and the collection date, user and counter
            ' are left unset.
            Dim dtLabId = OPBillBLL.GetLabOutlet(Session("HoCode"))
            If dtLabId.Rows.Count > 0 Then
                ' A blank patient-payable label counts as 0. When the bill type is not "O",
                ' separate cash collection is "Y" and the patient owes something, the bill is
                ' marked "P" with no collection date or collector. The amount is then collected in
                ' a separate step.
                If ddlBill.SelectedValue <> "O" And dtLabId.Rows(0).Item("OPC_SEP_CASHCOLLECTION").ToString = "Y" And (Convert.ToDecimal(IIf(lblPatientPay.InnerText.Replace(",", "") = "", "0", lblPatientPay.InnerText.Replace(",", ""))) > 0) Then
                    objOPBillingsDTO.RPC_CANCEL = "P"
                    objOPBillingsDTO.RPD_COLLDATE = Nothing
                    objOPBillingsDTO.RPC_COLLUSCODE = ""
                    objOPBillingsDTO.RPC_COLLCNCODE = ""
                ElseIf ddlBill.SelectedValue <> "O" And dtLabId.Rows(0).Item("OPC_SEP_CASHCOLLECTION").ToString = "N" Or dtLabId.Rows(0).Item("OPC_SEP_CASHCOLLECTION").ToString = "Y" And (Convert.ToDecimal(IIf(lblPatientPay.InnerText.Replace(",", "") = "", "0", lblPatientPay.InnerText.Replace(",", ""))) <= 0) Then
                    objOPBillingsDTO.RPC_CANCEL = ""
                    objOPBillingsDTO.RPD_COLLDATE = objOPBillingsDTO.RPD_DATE
                    objOPBillingsDTO.RPC_COLLUSCODE = Session("UserCode")
                    objOPBillingsDTO.RPC_COLLCNCODE = ""
                ElseIf Request("from") = "op" Then
                    objOPBillingsDTO.RPC_CANCEL = ""
                    objOPBillingsDTO.RPD_COLLDATE = objOPBillingsDTO.RPD_DATE
                    objOPBillingsDTO.RPC_COLLUSCODE = Session("UserCode")
                    objOPBillingsDTO.RPC_COLLCNCODE = ""
                Else
                    objOPBillingsDTO.RPC_CANCEL = ""
                    objOPBillingsDTO.RPD_COLLDATE = objOPBillingsDTO.RPD_DATE
                    objOPBillingsDTO.RPC_COLLUSCODE = Session("UserCode")
                    objOPBillingsDTO.RPC_COLLCNCODE = ""
                End If
            End If
            objOPBillingsDTO.US_CODE = Session("UserCode").ToString
            objOPBillingsDTO.RPC_PATIENT = "N"
            objOPBillingsDTO.RPC_FINYEAR = GetFinYear()
            objOPBillingsDTO.RPC_WESTBILL = ""
            objOPBillingsDTO.RPC_COLLPRINT = "N"
            objOPBillingsDTO.RPC_CASHTYPE = ""
            ' Apostrophes are removed and whitespace trimmed from the free-text payment fields
            ' before they are stored.
            objOPBillingsDTO.RPC_ACCNO = txtaccnoPOP.Value.Replace("'", "").Trim
            Dim dtChequeDate As DateTime
            ' Cheque and card-expiry dates are read in day/month/year form, the same form the bill
            ' date label uses.
            _genFun.ConvertToDate(txtchqdatePOP.Value, dtChequeDate, "dd/MM/yyyy")
            objOPBillingsDTO.RPD_CHQDATE = dtChequeDate

            objOPBillingsDTO.RPC_CARDNO = cardnoPOP.Value
            Dim dtCardExpDate As DateTime
            _genFun.ConvertToDate(txtexpdatePOP.Value, dtCardExpDate, "dd/MM/yyyy")
            objOPBillingsDTO.RPD_EXPDATE = dtCardExpDate
            objOPBillingsDTO.RPC_CARDNAME = txtcardnmPOP.Value.Replace("'", "").Trim
            objOPBillingsDTO.RPC_NO = txtchqnoPOP.Value

            ' The selected value holds a transfer type and a code separated by a comma, so the
            ' code at index 1 needs that comma to exist. Type "B" takes the bank code from
            ' ddlBank; any other type stores the typed bank name instead.
            If ddlBankpymt.SelectedValue <> "0" Then
                Dim Banktrans() = ddlBankpymt.SelectedValue.Split(","c)
                If Banktrans.Length > 0 Then
                    objOPBillingsDTO.Rpc_Banktranstype = Banktrans(0)
                    If Banktrans(0) = "B" Then
                        objOPBillingsDTO.Bkc_Code = ddlBank.SelectedValue
                    Else
                        objOPBillingsDTO.RPC_NAME = txtbanknmPOP.Value.Replace("'", "").Trim
                    End If
                    objOPBillingsDTO.Bp_Code = Banktrans(1)
                End If
            End If
            ' The swipe value is "bank code,swipe code". Because this runs after the bank-transfer
            ' block, a swipe bank code replaces any Bkc_Code set there. Index 1 again needs the
            ' comma to be present.
            If ddlSwipe.SelectedValue <> "0" Then
                Dim swipeMode() = ddlSwipe.SelectedValue.Split(","c)
                If swipeMode.Length > 0 Then
                    If swipeMode(0) <> "" Then
                        objOPBillingsDTO.Bkc_Code = swipeMode(0)
                    Else
                        objOPBillingsDTO.Bkc_Code = ""
                    End If
                    If swipeMode(1) <> "" Then
                        objOPBillingsDTO.Sw_Code = swipeMode(1)
                    Else
                        objOPBillingsDTO.Sw_Code = ""
                    End If
                End If
            End If
            objOPBillingsDTO.VSC_SLNO = hdvisitslno.Value
            objOPBillingsDTO.RPN_TOTDEDUCT = lblDuduct.InnerText.Replace(",", "")
            objOPBillingsDTO.RPN_TOTCOPAYMENT = lblCoPayment.InnerText.Replace(",", "")
            objOPBillingsDTO.RPN_PTPAYABLE = lblPatientPay.InnerText.Replace(",", "")

            objOPBillingsDTO.RPN_CREDIT = lblCreditAmount.InnerText.Replace(",", "")

            ' Val returns 0 for a blank or non-numeric value, so a missing advance stores 0.
            objOPBillingsDTO.RPN_ADVANCE = Convert.ToDecimal(Val(hidadvance.Value))

            Dim oarAmtList As New List(Of BillingDto)
            Dim oBillingDto As BillingDto
            ' Advance rows are collected only when the total advance is positive. Within that,
            ' only grid rows whose entered amount is above zero are added, each with its own
            ' hdnarslno serial.
            If Val(hidadvance.Value) > 0 Then
                For i As Integer = 0 To grdAdvance.Items.Count - 1
                    oBillingDto = New BillingDto
                    If Val(CType(grdAdvance.Items(i).FindControl("txtadvanceas"), HtmlControls.HtmlInputText).Value) > 0 Then
                        oBillingDto.Ar_Slno = CType(grdAdvance.Items(i).FindControl("hdnarslno"), HtmlControls.HtmlInputHidden).Value
                        oBillingDto.Oac_Amount = CType(grdAdvance.Items(i).FindControl("txtadvanceas"), HtmlControls.HtmlInputText).Value
                        oarAmtList.Add(oBillingDto)
                    End If
                Next
            End If
            ' Actual credit is kept only for bill type "R" with a customer code, or type "O" with
            ' an insurance serial. Every other case, and a blank hidden value, stores 0.
            If (ddlBill.SelectedValue = "R" And hidCustCode.Value <> "") Or (ddlBill.SelectedValue = "O" And hdninsslno.Value <> "") Then
                If hidActcredit.Value = "" Then
                    objOPBillingsDTO.RPN_ACTCREDIT = 0
                Else
                    objOPBillingsDTO.RPN_ACTCREDIT = hidActcredit.Value
                End If

            Else
                objOPBillingsDTO.RPN_ACTCREDIT = 0
            End If
            ' Cash, card and cheque amounts are set only when the settlement flag is "Y".
            ' Otherwise they keep the DTO's own defaults.
            If hidSettlement.Value = "Y" Then
                objOPBillingsDTO.RPN_CASH = txtcashsettle.Value.Replace(",", "")
                objOPBillingsDTO.RPN_CARD = txtcreditPOP.Value.Replace(",", "")
                objOPBillingsDTO.RPN_CHEQUE = txtcheqPOP.Value.Replace(",", "")
            End If

            objOPBillingsDTO.INS_SLNO = hdninsslno.Value
            objOPBillingsDTO.SC_CODE = hdnsccode.Value
            objOPBillingsDTO.RPN_ROUND = "0.00"
            objOPBillingsDTO.RPC_ESIBILLNO = ""
            objOPBillingsDTO.RPC_ESINO = ""
            objOPBillingsDTO.RPD_ESIADMOPDATE = ""
            objOPBillingsDTO.RPD_ESIDISDATE = ""
            objOPBillingsDTO.MH_CODE = Session("HoCode").ToString
            objOPBillingsDTO.RPC_MACHINE = _genFun.GetClientIPAddress
            objOPBillingsDTO.RPC_OSUSER = Environment.UserName
            objOPBillingsDTO.RPC_MODULE = "WEBMODULE"
            objOPBillingsDTO.RPC_INHOUSE = "N"
            objOPBillingsDTO.RPC_PTCODE = hidPatientType.Value
            objOPBillingsDTO.RPC_CCAUTHCODE = txtauthcodePOP.Value.Replace("'", "").Trim
            objOPBillingsDTO.RPC_CARDAPPCODE = ""
            ' For bill types other than "O", cash collected is the settled total plus the change
            ' returned. For example, a settled total of 500 with 50 returned gives 550.
            If ddlBill.SelectedValue <> "O" Then
                objOPBillingsDTO.RPN_COLLEDCASH = Val(txttotalsettle.Value) + Val(txtreturnamt.Value)
                objOPBillingsDTO.RPN_BALANCECASHRETURN = txtreturnamt.Value
            End If
            objOPBillingsDTO.RPC_CANREMARKS = ""
            Dim objList As New List(Of OPBillingsDetailsDto)
            Dim objOPBillingsDetailsDto As OPBillingsDetailsDto
            Dim grandTotal As Double
            With RptProcedReq
                ' Rows without a procedure code are blank repeater rows and are skipped.
                For j As Integer = 0 To RptProcedReq.Items.Count - 1
                    If CType(.Items(j).FindControl("hidProcdreCode"), HtmlControls.HtmlInputHidden).Value <> "" Then
                        objOPBillingsDetailsDto = New OPBillingsDetailsDto
                        grandTotal = 0
                        ' Gross per row is units times rate, for example 2 × 150 = 300. The same
                        ' figure is stored as gross, cost and actual below.
                        grandTotal = Convert.ToDouble(CType(.Items(j).FindControl("lblunit"), Label).Text) * Convert.ToDouble(CType(.Items(j).FindControl("lblrate"), Label).Text)

                        ' This header field is overwritten on every included row, so the value
                        ' from the last included row is the one saved.
                        objOPBillingsDTO.RPC_COPERBASEDON = CType(.Items(j).FindControl("hidBasedOn"), HtmlControls.HtmlInputHidden).Value
                        objOPBillingsDetailsDto.PT_NO = objOPBillingsDTO.PT_NO
                        objOPBillingsDetailsDto.PD_CODE = CType(.Items(j).FindControl("hidProcdreCode"), HtmlControls.HtmlInputHidden).Value
                        objOPBillingsDetailsDto.DO_CODE = CType(.Items(j).FindControl("hidProDoCode"), HtmlControls.HtmlInputHidden).Value
                        objOPBillingsDetailsDto.RPN_QTY = CType(.Items(j).FindControl("lblunit"), Label).Text
                        objOPBillingsDetailsDto.RPN_RATE = CType(.Items(j).FindControl("lblrate"), Label).Text.Replace(",", "")
                        objOPBillingsDetailsDto.RPN_DISPER = FormatNumber(CType(.Items(j).FindControl("lbldicper"), Label).Text, Convert.ToInt32(decimalCount), , , TriState.False).ToString.Replace(",", "")
                        objOPBillingsDetailsDto.RPN_DISAMT = FormatNumber(CType(.Items(j).FindControl("lbldisamt"), Label).Text, Convert.ToInt32(decimalCount), , , TriState.False).ToString.Replace(",", "")
                        objOPBillingsDetailsDto.DA_CODE = CType(.Items(j).FindControl("hidDcAuthCode"), HtmlControls.HtmlInputHidden).Value
                        objOPBillingsDetailsDto.RPN_NETAMT = FormatNumber(CType(.Items(j).FindControl("lblnetamt"), Label).Text, Convert.ToInt32(decimalCount), , , TriState.False).ToString.Replace(",", "")
                        objOPBillingsDetailsDto.RPN_GROAMT = FormatNumber(grandTotal, Convert.ToInt32(decimalCount), , , TriState.False).ToString.Replace(",", "")
                        objOPBillingsDetailsDto.RP_NO = objOPBillingsDTO.RP_NO
                        objOPBillingsDetailsDto.RPD_DATE = objOPBillingsDTO.RPD_DATE
                        objOPBillingsDetailsDto.RPC_SLNO = objOPBillingsDTO.RPC_SLNO
                        objOPBillingsDetailsDto.RPC_CNT = CType(.Items(j).FindControl("hidRPCCNT"), HtmlControls.HtmlInputHidden).Value
                        objOPBillingsDetailsDto.RPC_CACR = objOPBillingsDTO.RPC_CACR
                        objOPBillingsDetailsDto.RPC_CODE = CType(.Items(j).FindControl("hidRPCCODE"), HtmlControls.HtmlInputHidden).Value
                        objOPBillingsDetailsDto.RPN_REFUND = "0.00"
                        objOPBillingsDetailsDto.RPC_CANCEL = ""
                        objOPBillingsDetailsDto.US_CODE = objOPBillingsDTO.US_CODE
                        objOPBillingsDetailsDto.BL_CODE = objOPBillingsDTO.BL_CODE
                        objOPBillingsDetailsDto.RPC_PATIENT = "N"
                        objOPBillingsDetailsDto.RPN_DEDUCT = FormatNumber(CType(.Items(j).FindControl("lbldeduct"), Label).Text, Convert.ToInt32(decimalCount), , , TriState.False).ToString.Replace(",", "")
                        ' Deduction and co-payment percentages are fixed at 2 decimals, while
                        ' amounts use decimalCount.
                        objOPBillingsDetailsDto.OPN_DEDUCTPER = FormatNumber(CType(.Items(j).FindControl("lbldeduper"), Label).Text, 2, , , TriState.False).ToString.Replace(",", "")
                        objOPBillingsDetailsDto.RPC_SCHEME = CType(.Items(j).FindControl("hidInsur"), HtmlControls.HtmlInputHidden).Value
                        objOPBillingsDetailsDto.RPN_COPAYMENT = FormatNumber(CType(.Items(j).FindControl("lblcopay"), Label).Text, Convert.ToInt32(decimalCount), , , TriState.False).ToString.Replace(",", "")
                        objOPBillingsDetailsDto.RPN_COPAYMENTPER = FormatNumber(CType(.Items(j).FindControl("lblcoper"), Label).Text, 2, , , TriState.False)
                        objOPBillingsDetailsDto.RPN_COST = FormatNumber(grandTotal, Convert.ToInt32(decimalCount), , , TriState.False).ToString.Replace(",", "")
                        objOPBillingsDetailsDto.RPN_ACTUAL = FormatNumber(grandTotal, Convert.ToInt32(decimalCount), , , TriState.False).ToString.Replace(",", "")
                        objOPBillingsDetailsDto.MH_CODE = objOPBillingsDTO.MH_CODE
                        objOPBillingsDetailsDto.DC_CODE = CType(.Items(j).FindControl("hidDiscCtegoryCode"), HtmlControls.HtmlInputHidden).Value
                        objOPBillingsDetailsDto.RPC_TAXCODE = CType(.Items(j).FindControl("hidItemTaxCode"), HtmlControls.HtmlInputHidden).Value
                        ' Each tax field is set only when its hidden value is non-blank; otherwise
                        ' the detail DTO keeps its default.
                        If CType(.Items(j).FindControl("hidItemTaxPerc"), HtmlControls.HtmlInputHidden).Value.Trim.Length > 0 Then
                            objOPBillingsDetailsDto.RPN_TAXPER = FormatNumber(CType(.Items(j).FindControl("hidItemTaxPerc"), HtmlControls.HtmlInputHidden).Value, 2, , , TriState.False)
                        End If
                        If CType(.Items(j).FindControl("hidItemTaxAmount"), HtmlControls.HtmlInputHidden).Value.Trim.Length > 0 Then
                            objOPBillingsDetailsDto.RPN_TOTTAX = FormatNumber(CType(.Items(j).FindControl("hidItemTaxAmount"), HtmlControls.HtmlInputHidden).Value, Convert.ToInt32(decimalCount), , , TriState.False)
                        End If
                        If CType(.Items(j).FindControl("hidItemTaxCash"), HtmlControls.HtmlInputHidden).Value.Trim.Length > 0 Then
                            objOPBillingsDetailsDto.RPN_TOTTAXCH = FormatNumber(CType(.Items(j).FindControl("hidItemTaxCash"), HtmlControls.HtmlInputHidden).Value, Convert.ToInt32(decimalCount), , , TriState.False)
                        End If
                        If CType(.Items(j).FindControl("hidItemTaxCredit"), HtmlControls.HtmlInputHidden).Value.Trim.Length > 0 Then
                            objOPBillingsDetailsDto.RPN_TOTTAXCR = FormatNumber(CType(.Items(j).FindControl("hidItemTaxCredit"), HtmlControls.HtmlInputHidden).Value, Convert.ToInt32(decimalCount), , , TriState.False)
                        End If
                        ' The tax split happens only in tax mode "Y" with a split percentage above
                        ' zero. In that case the tax, and its cash and credit parts, are each
                        ' divided into a share at the split percentage and the remainder.
                        If (hdnTaxMode.Value.Trim = "Y") And (FormatNumber(Val(CType(.Items(j).FindControl("hidItemTaxSplitPerc"), HtmlControls.HtmlInputHidden).Value), Convert.ToInt32(decimalCount), , , TriState.False) > 0) Then
                            If CType(.Items(j).FindControl("hidItemTaxSplitPerc"), HtmlControls.HtmlInputHidden).Value.Trim.Length > 0 Then
                                objOPBillingsDetailsDto.RPN_TAXSPLITPER = FormatNumber(CType(.Items(j).FindControl("hidItemTaxSplitPerc"), HtmlControls.HtmlInputHidden).Value, Convert.ToInt32(decimalCount), , , TriState.False)
                            End If
                            ' Worked example: a split percentage of 40 on a total tax of 18 gives
                            ' split1 7.2 and split2 10.8.
                            objOPBillingsDetailsDto.RPN_TAXSPLIT1 = FormatNumber((objOPBillingsDetailsDto.RPN_TAXSPLITPER * objOPBillingsDetailsDto.RPN_TOTTAX) / 100, Convert.ToInt32(decimalCount), , , TriState.False)
                            objOPBillingsDetailsDto.RPN_TAXSPLIT2 = FormatNumber((objOPBillingsDetailsDto.RPN_TOTTAX - objOPBillingsDetailsDto.RPN_TAXSPLIT1), Convert.ToInt32(decimalCount), , , TriState.False)
                            objOPBillingsDetailsDto.RPN_TAXSPLIT1CH = FormatNumber((objOPBillingsDetailsDto.RPN_TAXSPLITPER * objOPBillingsDetailsDto.RPN_TOTTAXCH) / 100, Convert.ToInt32(decimalCount), , , TriState.False)
                            objOPBillingsDetailsDto.RPN_TAXSPLIT2CH = FormatNumber((objOPBillingsDetailsDto.RPN_TOTTAXCH - objOPBillingsDetailsDto.RPN_TAXSPLIT1CH), Convert.ToInt32(decimalCount), , , TriState.False)
                            objOPBillingsDetailsDto.RPN_TAXSPLIT1CR = FormatNumber((objOPBillingsDetailsDto.RPN_TAXSPLITPER * objOPBillingsDetailsDto.RPN_TOTTAXCR) / 100, Convert.ToInt32(decimalCount), , , TriState.False)
                            objOPBillingsDetailsDto.RPN_TAXSPLIT2CR = FormatNumber((objOPBillingsDetailsDto.RPN_TOTTAXCR - objOPBillingsDetailsDto.RPN_TAXSPLIT1CR), Convert.ToInt32(decimalCount), , , TriState.False)
                            ' This line must come after the six lines above, because they need the
                            ' raw split percentage. It then replaces that value with its share of
                            ' the tax rate; for example, 18% tax with a 40 split is stored as 7.2.
                            objOPBillingsDetailsDto.RPN_TAXSPLITPER = FormatNumber((objOPBillingsDetailsDto.RPN_TAXPER * objOPBillingsDetailsDto.RPN_TAXSPLITPER) / 100, Convert.ToInt32(decimalCount), , , TriState.False)
                        End If

                        ' The header split totals sum every included row's split amounts. Rows
                        ' that were not split add whatever defaults their DTO holds.
                        objOPBillingsDTO.RPN_TAXSPLIT1 += objOPBillingsDetailsDto.RPN_TAXSPLIT1
                        objOPBillingsDTO.RPN_TAXSPLIT2 += objOPBillingsDetailsDto.RPN_TAXSPLIT2
                        objOPBillingsDTO.RPN_TAXSPLIT1CH += objOPBillingsDetailsDto.RPN_TAXSPLIT1CH
                        objOPBillingsDTO.RPN_TAXSPLIT2CH += objOPBillingsDetailsDto.RPN_TAXSPLIT2CH
                        objOPBillingsDTO.RPN_TAXSPLIT1CR += objOPBillingsDetailsDto.RPN_TAXSPLIT1CR
                        objOPBillingsDTO.RPN_TAXSPLIT2CR += objOPBillingsDetailsDto.RPN_TAXSPLIT2CR

                        ' A row with hidSavd equal to 1 is marked "Saved" whether hidEditd is 1 or
                        ' 0. Any other row leaves DetailsType unset.
                        If (CType(.Items(j).FindControl("hidSavd"), HtmlControls.HtmlInputHidden).Value = 1) And (CType(.Items(j).FindControl("hidEditd"), HtmlControls.HtmlInputHidden).Value = 1) Then
                            objOPBillingsDetailsDto.DetailsType = "Saved"
                        ElseIf (CType(.Items(j).FindControl("hidSavd"), HtmlControls.HtmlInputHidden).Value = 1) And (CType(.Items(j).FindControl("hidEditd"), HtmlControls.HtmlInputHidden).Value = 0) Then
                            objOPBillingsDetailsDto.DetailsType = "Saved"
                        End If
                        If CType(.Items(j).FindControl("hidItemProcedureAllowZeroRate"), HtmlControls.HtmlInputHidden).Value.Trim.Length > 0 Then
                            objOPBillingsDetailsDto.RPC_ZERORATE = CType(.Items(j).FindControl("hidItemProcedureAllowZeroRate"), HtmlControls.HtmlInputHidden).Value.Trim
                        End If
                        objList.Add(objOPBillingsDetailsDto)
                    End If
                Next
            End With
            ' The call receives the header, the detail rows, the log DTO, the settlement flag, the
            ' literal "S", two blanks and the advance list. Its return value becomes this
            ' function's result.
            SaveBilling = OPBillBLL.SaveOPBill(objOPBillingsDTO, objList, objAppLogDto, hidSettlement.Value, "S", "", "", oarAmtList)
        Catch ex As Exception
            ' Any failure while building or saving, including a missing session value, is logged
            ' with the method name, the message and the raw URL. The function then returns
            ' Nothing, so callers must check for it.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            SaveBilling = Nothing
        End Try
    End Function

    ''' <summary>
    ''' The financial year, April to March, of the bill date shown, e.g. "2026-2027".
    ''' </summary>
    Private Function GetFinYear() As String
        Dim billDate As Date
        _genFun.ConvertToDate(lblBillDate.InnerText, billDate, "dd/MM/yyyy")
        ' Months from April onward start a year on the bill's own year; January to March belong to
        ' the year before. For example, 15/02/2026 gives a start year of 2025 and the result
        ' "2025-2026".
        Dim startYear As Integer = IIf(billDate.Month >= 4, billDate.Year, billDate.Year - 1)
        Return startYear & "-" & (startYear + 1)
    End Function
#End Region
End Class
