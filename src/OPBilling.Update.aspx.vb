#Region " Imports "
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports System.IO
Imports System.Collections.Generic
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports CylazaFx40.Mediware.CAS.Domain
Imports CylazaFx40.Mediware.CAS.Core
#End Region

Partial Class OP_OPBilling
	Inherits System.Web.UI.Page

#Region "Update OPBilling "

	''' <summary>
	''' Update OP Billing
	''' </summary>
	''' <remarks>functions used=Cylaza.Mediware.CAS.Domain.OPBillBLL</remarks>
	Private Function UpdateBilling() As Boolean
		' Builds the bill header and one detail row per repeater item from the page's labels,
		' hidden fields and grids, plus an audit entry, and passes them all to
		' OPBillBLL.SaveOPBill in mode "E". It returns True only when that call returns an empty
		' string. Any exception is logged and also yields False, so a caller cannot tell a
		' rejected save from a thrown error.
		Dim oOpBillBll As New Cylaza.Mediware.CAS.Domain.OPBillBLL
		Dim oOpBilling As New Cylaza.Mediware.CAS.Core.OPBillingsDTO
		Dim oOpBillingDetails As Cylaza.Mediware.CAS.Core.OPBillingsDetailsDto
		Dim oApplog As New ApplogDto
		Dim dtmdate As DateTime = DateTime.Now
		Dim bResult As Boolean
		Dim lstAdvancedetails As List(Of BillingDto)
		Try
			oOpBilling.RPN_NETAMT = FormatNumber(lblNet.InnerText, decimalCount)
			oOpBilling.RPC_SLNO = hdrpcslno.Value
			' FormatNumber rounds to decimalCount places and inserts group separators, and the
			' commas are then stripped so the stored text is a plain number. For example, 1234.5
			' with two places becomes "1,234.50" and then "1234.50".
			oOpBilling.RPN_GROAMT = FormatNumber(lblGross.InnerText, decimalCount).ToString().Replace(",", "")
			oOpBilling.RPN_DISAMT = FormatNumber(lblDiscount.InnerText, decimalCount).ToString().Replace(",", "")
			oOpBilling.RPN_TOTDEDUCT = FormatNumber(lblDuduct.InnerText, decimalCount).ToString().Replace(",", "")
			oOpBilling.RPN_TOTCOPAYMENT = FormatNumber(lblCoPayment.InnerText, decimalCount).ToString().Replace(",", "")
			oOpBilling.RPN_PTPAYABLE = FormatNumber(lblPatientPay.InnerText, decimalCount).ToString().Replace(",", "")
			oOpBilling.RPN_CREDIT = FormatNumber(lblCreditAmount.InnerText, decimalCount).ToString().Replace(",", "")
			' Rounding is not read from the page, so the header always saves a zero rounding
			' amount.
			oOpBilling.RPN_ROUND = "0.00"
			oOpBilling.RPD_EDDATE = DateTime.Now
			oOpBilling.RPC_CACR = ddlBill.SelectedValue
			oOpBilling.CU_CODE = hidCustCode.Value
			oOpBilling.PT_NO = txtPatientID.Value
			oOpBilling.INS_SLNO = hdninsslno.Value
			oOpBilling.RPC_ACCNO = txtaccnoPOP.Value.Replace("'", "").Trim

			' The tax total has its commas stripped before formatting, while the cash and credit
			' tax parts are formatted straight from their hidden fields.
			oOpBilling.RPN_TOTTAX = FormatNumber(lblTax.InnerText.Replace(",", ""), decimalCount)
			oOpBilling.RPN_TOTTAXCH = FormatNumber(hidTotalTaxCash.Value, decimalCount)
			oOpBilling.RPN_TOTTAXCR = FormatNumber(hidTotalTaxCredit.Value, decimalCount)
			oOpBilling.RPC_TAXONNET = hdnTaxonNet.Value
			Dim dtChqDate As DateTime
			Dim dtExpDate As DateTime
			' The cheque and expiry dates are read in dd/MM/yyyy form into local variables and
			' then copied onto the header.
			_genFun.ConvertToDate(txtchqdatePOP.Value, dtChqDate, "dd/MM/yyyy")
			oOpBilling.RPD_CHQDATE = dtChqDate
			oOpBilling.RPC_CARDNO = cardnoPOP.Value
			_genFun.ConvertToDate(txtexpdatePOP.Value, dtExpDate, "dd/MM/yyyy")
			oOpBilling.RPD_EXPDATE = dtExpDate
			oOpBilling.RPC_CARDNAME = txtcardnmPOP.Value.Replace("'", "").Trim
			oOpBilling.RPC_NO = txtchqnoPOP.Value
			' Val yields 0 for empty or non-numeric text, so a blank advance stores 0 and the
			' advance grid below is skipped.
			oOpBilling.RPN_ADVANCE = CDec(Val(hidadvance.Value))

			lstAdvancedetails = New List(Of BillingDto)
			If Val(hidadvance.Value) > 0 Then
				' Each advance row whose entered amount is above zero becomes one BillingDto
				' holding the row's hdnarslno value and that amount. Rows at zero are left out, so
				' the list can be empty even when the total advance is positive.
				For j As Integer = 0 To grdAdvance.Items.Count - 1
					Dim oAdvancedetails As New BillingDto
					If Val(DirectCast(grdAdvance.Items(j).FindControl("txtadvanceas"), System.Web.UI.HtmlControls.HtmlInputText).Value) > 0 Then
						oAdvancedetails.Ar_Slno = (DirectCast(grdAdvance.Items(j).FindControl("hdnarslno"), HtmlControls.HtmlInputHidden)).Value
						oAdvancedetails.Oac_Amount = (DirectCast(grdAdvance.Items(j).FindControl("txtadvanceas"), HtmlControls.HtmlInputText)).Value
						lstAdvancedetails.Add(oAdvancedetails)
					End If
				Next
			End If

			' A bank payment value of "0" means none was chosen. Otherwise the value is a
			' comma-joined pair: the first part is the transaction type and the second is the
			' Bp_Code. Type "B" takes the bank from ddlBank, and any other type takes the typed
			' bank name. For example, "B,12" sets type B, the ddlBank code and Bp_Code 12.
			If ddlBankpymt.SelectedValue <> "0" Then
				Dim BankTransType As Char() = New Char(0) {}
				BankTransType(0) = ","c
				Dim BankTransTypeValue As [String]() = ddlBankpymt.SelectedValue.Split(BankTransType)
				If BankTransTypeValue.Length > 0 Then
					oOpBilling.Rpc_Banktranstype = BankTransTypeValue(0)
					If BankTransTypeValue(0) = "B" Then
						oOpBilling.Bkc_Code = ddlBank.SelectedValue

					Else
						oOpBilling.RPC_NAME = txtbanknmPOP.Value.Replace("'", "").Trim
					End If

					oOpBilling.Bp_Code = BankTransTypeValue(1)
				End If
			End If
			' The swipe value is a comma-joined bank code and swipe code. Sw_Code first receives
			' the whole value and is then replaced by the second part. The Bkc_Code set here
			' overwrites any set by the bank payment block above. For example, "HB,V1" gives
			' Bkc_Code HB and Sw_Code V1.
			If ddlSwipe.SelectedValue <> "0" Then
				oOpBilling.Sw_Code = ddlSwipe.SelectedValue
				Dim SwipeTransType As Char() = New Char(0) {}
				SwipeTransType(0) = ","c
				Dim SwipeTransTypeValue As [String]() = ddlSwipe.SelectedValue.Split(SwipeTransType)


				If SwipeTransTypeValue.Length > 0 Then
					If SwipeTransTypeValue(0) <> "" Then
						oOpBilling.Bkc_Code = SwipeTransTypeValue(0)
					Else
						oOpBilling.Bkc_Code = ""
					End If

					If SwipeTransTypeValue(1) <> "" Then
						oOpBilling.Sw_Code = SwipeTransTypeValue(1)

					Else
						oOpBilling.Sw_Code = ""

					End If

				End If
			End If

			' For bill type "O" the cash, card and cheque amounts are not set on the header. Every
			' other type copies the settlement inputs with commas removed.
			If ddlBill.SelectedValue = "O" Then
			Else

				oOpBilling.RPN_CASH = txtcashsettle.Value.Replace(",", "")
				oOpBilling.RPN_CARD = txtcreditPOP.Value.Replace(",", "")

				oOpBilling.RPN_CHEQUE = txtcheqPOP.Value.Replace(",", "")

			End If

			oOpBilling.RPC_CCAUTHCODE = txtauthcodePOP.Value.Replace("'", "").Trim
			' Collected cash and the returned balance follow the same rule and are skipped for
			' type "O".
			If ddlBill.SelectedValue = "O" Then
			Else
				oOpBilling.RPN_COLLEDCASH = txttotalsettle.Value
				oOpBilling.RPN_BALANCECASHRETURN = txtreturnamt.Value
			End If

			' Actual credit is kept only for a type "R" bill with a customer or a type "O" bill
			' with an insurance serial. A blank hidden value, and every other case, stores 0.
			If (ddlBill.SelectedValue = "R" And hidCustCode.Value <> "") Or (ddlBill.SelectedValue = "O" And hdninsslno.Value <> "") Then
				If hidActcredit.Value = "" Then
					oOpBilling.RPN_ACTCREDIT = 0
				Else
					oOpBilling.RPN_ACTCREDIT = hidActcredit.Value
				End If
			Else
				oOpBilling.RPN_ACTCREDIT = 0
			End If

			' Each repeater row becomes one detail DTO. Header values such as patient, serial,
			' bill type and the session codes are copied onto every row.
			Dim lstBillDetails As New List(Of Cylaza.Mediware.CAS.Core.OPBillingsDetailsDto)
			Dim rpt As Repeater = RptProcedReq
			For t As Integer = 0 To RptProcedReq.Items.Count - 1

				oOpBillingDetails = New Cylaza.Mediware.CAS.Core.OPBillingsDetailsDto
				Dim ItemTotAmt As Double = 0
				' Item gross is units times rate; for example, 2 units at 150 gives 300. This same
				' figure is saved as the row's gross, cost and actual amount further down.
				ItemTotAmt = Convert.ToDouble((CType(rpt.Items(t).FindControl("lblunit"), Label)).Text) * Convert.ToDouble((CType(rpt.Items(t).FindControl("lblrate"), Label)).Text)

				' This is set inside the loop, so the header ends up with the last row's
				' hidBasedOn value; with no rows it is never set here.
				oOpBilling.RPC_COPERBASEDON = DirectCast(rpt.Items(t).FindControl("hidBasedOn"), System.Web.UI.HtmlControls.HtmlInputHidden).Value

				oOpBillingDetails.PT_NO = oOpBilling.PT_NO
				oOpBillingDetails.PD_CODE = (CType(rpt.Items(t).FindControl("hidProcdreCode"), HtmlControls.HtmlInputHidden)).Value
				oOpBillingDetails.DO_CODE = (CType(rpt.Items(t).FindControl("hidProDoCode"), HtmlControls.HtmlInputHidden)).Value
				oOpBillingDetails.RPN_QTY = (CType(rpt.Items(t).FindControl("lblunit"), Label)).Text

				oOpBillingDetails.RPN_RATE = (CType(rpt.Items(t).FindControl("lblrate"), Label)).Text.Replace(",", "")


				oOpBillingDetails.RPN_DISPER = FormatNumber((CType(rpt.Items(t).FindControl("lbldicper"), Label)).Text, decimalCount).ToString().Replace(",", "")

				oOpBillingDetails.RPN_DISAMT = FormatNumber((CType(rpt.Items(t).FindControl("lbldisamt"), Label)).Text, decimalCount).ToString().Replace(",", "")
				oOpBillingDetails.DA_CODE = (CType(rpt.Items(t).FindControl("hidDcAuthCode"), HtmlControls.HtmlInputHidden)).Value

				oOpBillingDetails.RPN_NETAMT = FormatNumber((CType(rpt.Items(t).FindControl("lblnetamt"), Label)).Text, decimalCount).ToString().Replace(",", "")
				oOpBillingDetails.RPN_GROAMT = FormatNumber(ItemTotAmt, decimalCount).ToString().Replace(",", "")

				' RP_NO comes from the displayed bill number. The row serial is finally taken from
				' the header, so every detail row carries the header's RPC_SLNO.
				oOpBillingDetails.RP_NO = lblBillNo.InnerText
				oOpBillingDetails.RPC_SLNO = hdrpcslno.Value
				oOpBillingDetails.RPC_SLNO = oOpBilling.RPC_SLNO

				oOpBillingDetails.RPC_CNT = (CType(rpt.Items(t).FindControl("hidRPCCNT"), HtmlControls.HtmlInputHidden)).Value
				oOpBillingDetails.RPC_CACR = ddlBill.SelectedValue
				oOpBillingDetails.RPC_CODE = (CType(rpt.Items(t).FindControl("hidRPCCODE"), HtmlControls.HtmlInputHidden)).Value
				oOpBillingDetails.RPN_REFUND = "0.00"
				oOpBillingDetails.RPC_CANCEL = ""
				' The session entries are read with ToString, so the user, outlet and HoCode
				' entries must be present in the session when saving.
				oOpBillingDetails.US_CODE = Session("UserCode").ToString
				oOpBillingDetails.BL_CODE = Session("OutletCode").ToString
				oOpBillingDetails.RPC_PATIENT = "N"
				oOpBillingDetails.RPN_DEDUCT = FormatNumber((CType(rpt.Items(t).FindControl("lbldeduct"), Label)).Text, decimalCount).ToString().Replace(",", "")
				oOpBillingDetails.OPN_DEDUCTPER = FormatNumber((CType(rpt.Items(t).FindControl("lbldeduper"), Label)).Text, decimalCount).ToString().Replace(",", "")
				oOpBillingDetails.RPC_SCHEME = (CType(rpt.Items(t).FindControl("hidInsur"), HtmlControls.HtmlInputHidden)).Value
				oOpBillingDetails.RPN_COPAYMENT = FormatNumber((CType(rpt.Items(t).FindControl("lblcopay"), Label)).Text, decimalCount).ToString().Replace(",", "")

				oOpBillingDetails.RPN_COPAYMENTPER = FormatNumber((CType(rpt.Items(t).FindControl("lblcoper"), Label)).Text, decimalCount).ToString().Replace(",", "")

				oOpBillingDetails.RPN_COST = FormatNumber(ItemTotAmt, decimalCount).ToString().Replace(",", "")
				oOpBillingDetails.RPN_ACTUAL = FormatNumber(ItemTotAmt, decimalCount).ToString().Replace(",", "")
				oOpBillingDetails.MH_CODE = Session("HoCode").ToString
				oOpBillingDetails.DC_CODE = (CType(rpt.Items(t).FindControl("hidDiscCtegoryCode"), HtmlControls.HtmlInputHidden)).Value

				' The row state is chosen in order. Any row with hidSavd 1 is "Saved", even if it
				' is also flagged edited or removed. hidEditd 1 alone gives "Edited", and a row
				' with all three flags at 0 is also "Edited". hidRemovd 1 with the other two flags
				' at 0 gives "Removed".
				If (CType(rpt.Items(t).FindControl("hidSavd"), HtmlControls.HtmlInputHidden)).Value = 1 And (CType(rpt.Items(t).FindControl("hidEditd"), HtmlControls.HtmlInputHidden)).Value = 1 Then
					oOpBillingDetails.DetailsType = "Saved"
				ElseIf (CType(rpt.Items(t).FindControl("hidSavd"), HtmlControls.HtmlInputHidden)).Value = 1 And (CType(rpt.Items(t).FindControl("hidEditd"), HtmlControls.HtmlInputHidden)).Value = 0 Then
					oOpBillingDetails.DetailsType = "Saved"
				ElseIf (CType(rpt.Items(t).FindControl("hidEditd"), HtmlControls.HtmlInputHidden)).Value = 1 And (CType(rpt.Items(t).FindControl("hidSavd"), HtmlControls.HtmlInputHidden)).Value = 0 Then
					oOpBillingDetails.DetailsType = "Edited"
				ElseIf (CType(rpt.Items(t).FindControl("hidEditd"), HtmlControls.HtmlInputHidden)).Value = 0 And (CType(rpt.Items(t).FindControl("hidSavd"), HtmlControls.HtmlInputHidden)).Value = 0 And (CType(rpt.Items(t).FindControl("hidRemovd"), HtmlControls.HtmlInputHidden)).Value = 0 Then
					oOpBillingDetails.DetailsType = "Edited"
				ElseIf (CType(rpt.Items(t).FindControl("hidRemovd"), HtmlControls.HtmlInputHidden)).Value = 1 Then
					oOpBillingDetails.DetailsType = "Removed"
				End If

				'-------------Split Option--------------------
				oOpBillingDetails.RPC_TAXCODE = (CType(rpt.Items(t).FindControl("hidItemTaxCode"), HtmlControls.HtmlInputHidden)).Value

				' Each tax field is filled only when its hidden value is non-blank. The percentage
				' is kept to two places, while the amounts use decimalCount.
				If (CType(rpt.Items(t).FindControl("hidItemTaxPerc"), HtmlControls.HtmlInputHidden)).Value.Trim().Length > 0 Then
					oOpBillingDetails.RPN_TAXPER = FormatNumber((CType(rpt.Items(t).FindControl("hidItemTaxPerc"), HtmlControls.HtmlInputHidden)).Value, 2)
				End If
				If (CType(rpt.Items(t).FindControl("hidItemTaxAmount"), HtmlControls.HtmlInputHidden)).Value.Trim().Length > 0 Then
					oOpBillingDetails.RPN_TOTTAX = FormatNumber((CType(rpt.Items(t).FindControl("hidItemTaxAmount"), HtmlControls.HtmlInputHidden)).Value, decimalCount)
				End If
				If (CType(rpt.Items(t).FindControl("hidItemTaxCash"), HtmlControls.HtmlInputHidden)).Value.Trim().Length > 0 Then
					oOpBillingDetails.RPN_TOTTAXCH = FormatNumber((CType(rpt.Items(t).FindControl("hidItemTaxCash"), HtmlControls.HtmlInputHidden)).Value, decimalCount)
				End If
				If (CType(rpt.Items(t).FindControl("hidItemTaxCredit"), HtmlControls.HtmlInputHidden)).Value.Trim().Length > 0 Then
					oOpBillingDetails.RPN_TOTTAXCR = FormatNumber((CType(rpt.Items(t).FindControl("hidItemTaxCredit"), HtmlControls.HtmlInputHidden)).Value, decimalCount)
				End If

				' The split runs only in tax mode "Y" with a positive split percent. Each tax
				' total is divided so the first part is the split percent of it and the second
				' part is the remainder. The split percent is then rescaled to a share of the item
				' tax rate. For example, tax percent 5, split 50 and tax 10.00 give parts of 5.00
				' and 5.00, then a stored split percent of 2.50.
				If hdnTaxMode.Value.Trim = "Y" And FormatNumber(Val((CType(rpt.Items(t).FindControl("hidItemTaxSplitPerc"), HtmlControls.HtmlInputHidden)).Value), decimalCount) > 0 Then
					If (CType(rpt.Items(t).FindControl("hidItemTaxSplitPerc"), HtmlControls.HtmlInputHidden)).Value.Trim().Length > 0 Then
						oOpBillingDetails.RPN_TAXSPLITPER = FormatNumber((CType(rpt.Items(t).FindControl("hidItemTaxSplitPerc"), HtmlControls.HtmlInputHidden)).Value, decimalCount)
					End If
					oOpBillingDetails.RPN_TAXSPLIT1 = FormatNumber(((oOpBillingDetails.RPN_TAXSPLITPER * oOpBillingDetails.RPN_TOTTAX) / 100), decimalCount)
					oOpBillingDetails.RPN_TAXSPLIT2 = FormatNumber((oOpBillingDetails.RPN_TOTTAX - oOpBillingDetails.RPN_TAXSPLIT1), decimalCount)
					oOpBillingDetails.RPN_TAXSPLIT1CH = FormatNumber(((oOpBillingDetails.RPN_TAXSPLITPER * oOpBillingDetails.RPN_TOTTAXCH) / 100), decimalCount)
					oOpBillingDetails.RPN_TAXSPLIT2CH = FormatNumber((oOpBillingDetails.RPN_TOTTAXCH - oOpBillingDetails.RPN_TAXSPLIT1CH), decimalCount)
					oOpBillingDetails.RPN_TAXSPLIT1CR = FormatNumber(((oOpBillingDetails.RPN_TAXSPLITPER * oOpBillingDetails.RPN_TOTTAXCR) / 100), decimalCount)
					oOpBillingDetails.RPN_TAXSPLIT2CR = FormatNumber((oOpBillingDetails.RPN_TOTTAXCR - oOpBillingDetails.RPN_TAXSPLIT1CR), decimalCount)
					' This line must stay last in the block: the lines above use the split percent
					' before it is replaced here by its share of RPN_TAXPER.
					oOpBillingDetails.RPN_TAXSPLITPER = FormatNumber(((oOpBillingDetails.RPN_TAXPER * oOpBillingDetails.RPN_TAXSPLITPER) / 100), decimalCount)
				End If
				' The header split totals accumulate across rows. Each row adds its six split
				' parts to the header whether or not its split block ran.
				oOpBilling.RPN_TAXSPLIT1 = oOpBilling.RPN_TAXSPLIT1 + oOpBillingDetails.RPN_TAXSPLIT1
				oOpBilling.RPN_TAXSPLIT2 = oOpBilling.RPN_TAXSPLIT2 + oOpBillingDetails.RPN_TAXSPLIT2
				oOpBilling.RPN_TAXSPLIT1CH = oOpBilling.RPN_TAXSPLIT1CH + oOpBillingDetails.RPN_TAXSPLIT1CH
				oOpBilling.RPN_TAXSPLIT2CH = oOpBilling.RPN_TAXSPLIT2CH + oOpBillingDetails.RPN_TAXSPLIT2CH
				oOpBilling.RPN_TAXSPLIT1CR = oOpBilling.RPN_TAXSPLIT1CR + oOpBillingDetails.RPN_TAXSPLIT1CR
				oOpBilling.RPN_TAXSPLIT2CR = oOpBilling.RPN_TAXSPLIT2CR + oOpBillingDetails.RPN_TAXSPLIT2CR
				'---------------------------------------------'

				If (CType(rpt.Items(t).FindControl("hidItemProcedureAllowZeroRate"), HtmlControls.HtmlInputHidden)).Value.Trim().Length > 0 Then
					' The zero-rate marker is copied, trimmed, only when the hidden field holds a
					' value.
					oOpBillingDetails.RPC_ZERORATE = (CType(rpt.Items(t).FindControl("hidItemProcedureAllowZeroRate"), HtmlControls.HtmlInputHidden)).Value.Trim()
				End If

				lstBillDetails.Add(oOpBillingDetails)

			Next
			rpt = Nothing
			'------------------------------------------------------------------------------------------
			oApplog.APC_MODULE = "OP"
			' The audit entry records a modification "M" of the OP billing document under the bill
			' number, with the reason from hdnreason and the client address from
			' GetClientIPAddress. APC_OSUSER is the server process account from
			' Environment.UserName, not the browser user.
			oApplog.APC_DOCNO = lblBillNo.InnerText
			oApplog.APD_DOCDATE = dtmdate
			oApplog.APC_TYPE = "BILLING"
			oApplog.APC_ACTION = "M"
			oApplog.PT_NO = txtPatientID.Value.Trim
			oApplog.US_CODE = Session("UserCode").ToString
			oApplog.APC_REASON = hdnreason.Value
			oApplog.CREATED_US_CODE = Session("UserCode").ToString
			oApplog.apc_mhcode = Session("HoCode").ToString
			oApplog.APC_MACHINE = _genFun.GetClientIPAddress()
			oApplog.APC_OSUSER = Environment.UserName
			oApplog.APC_MODULEFROM = "WEBMODULE"

			' The before and after text depends on bill type. "R" names the customer and shows the
			' credit amount, "C" and "O" show the patient payable, and "M" shows the net amount.
			' hdnbeforecr supplies the before figure in each case, and any other type leaves both
			' fields unset.
			If ddlBill.SelectedItem.Value = "R" Then
				oApplog.APC_BEFORE = "OPPATIENT " & ddlBill.SelectedItem.Text & "(" & txtCustomer.Value & ") " & hdnbeforecr.Value
				oApplog.APC_AFTER = "OPPATIENT " & ddlBill.SelectedItem.Text & "(" & txtCustomer.Value & ") " & lblCreditAmount.InnerText
			ElseIf ddlBill.SelectedItem.Value = "C" Or ddlBill.SelectedItem.Value = "O" Then
				oApplog.APC_BEFORE = "OPPATIENT " & ddlBill.SelectedItem.Text & " " & hdnbeforecr.Value
				oApplog.APC_AFTER = "OPPATIENT " & ddlBill.SelectedItem.Text & " " & lblPatientPay.InnerText
			ElseIf ddlBill.SelectedItem.Value = "M" Then
				oApplog.APC_BEFORE = "OPPATIENT " & ddlBill.SelectedItem.Text & " " & hdnbeforecr.Value
				oApplog.APC_AFTER = "OPPATIENT " & ddlBill.SelectedItem.Text & " " & lblNet.InnerText
			End If

			' SaveOPBill receives the header, detail rows, audit entry, settlement value, mode
			' "E", the hdfrom origin, hdnopcslno and the advance list, and it replies with a
			' string.
			Dim isSaved As String = oOpBillBll.SaveOPBill(oOpBilling, lstBillDetails, oApplog, hidSettlement.Value, "E", hdfrom.Value, hdnopcslno.Value, lstAdvancedetails)

			' Only an empty reply counts as success; any text, including "False", makes the update
			' report failure.
			If isSaved = "" And isSaved <> "False" Then
				bResult = True
			Else
				bResult = False
			End If
			Return bResult
		Catch ex As Exception
			' The error is logged with the method name and request URL, and the caller sees False,
			' exactly as for a rejected save.
			_genFun.AddToLogFile("Method : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
			Return False
		End Try
	End Function

#End Region

End Class
