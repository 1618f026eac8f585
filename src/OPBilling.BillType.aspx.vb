' When the bill type changes, the handler fetches a number for the chosen type and shows it, binds
' an empty procedure grid, and sets the grid's alias header from a parameter row. It then zeroes
' every total label and tax hidden field, clears the settlement inputs, and locks or unlocks the
' customer field by bill type. Last, it sets a hidden flag and queues client scripts.
#Region "Compiler Options"
Option Explicit On
#End Region
Imports Cylaza.Mediware.CAS.Domain


Partial Class OP_OPBilling

    Inherits System.Web.UI.Page

#Region "---Reg Declaration ---"
#End Region

    Protected WithEvents lblBillNo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    ''' <summary>
    ''' Reads session keys "BLCode" and "HoCode"; if either key is missing, ToString on Nothing
    ''' throws before anything on the page is reset.
    ''' </summary>
    Protected Sub ddlBill_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        lblBillNo.InnerText = OPBillBLL.GetRPNo(System.Web.HttpContext.Current.Session("BLCode").ToString(), ddlBill.SelectedValue, Session("HoCode").ToString())

        ' Each Add throws DuplicateNameException if the column already exists, so _DtData must
        ' have no columns when this runs.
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
        _DtData.Columns.Add("TaxDesc")
        _DtData.Columns.Add("TaxCode")
        _DtData.Columns.Add("TaxPerc")
        _DtData.Columns.Add("TotTaxAmount")
        _DtData.Columns.Add("TotTaxAmountCash")
        _DtData.Columns.Add("TotTaxAmountCredit")
        _DtData.Columns.Add("TaxSplitPerc")

        _DtData.Columns.Add("AllowZeroRate")

        ' Binding the table, which has columns but no rows, creates the header item that the alias
        ' label lookup below reaches through Controls(0).Controls(0).
        RptProcedReq.DataSource = _DtData : RptProcedReq.DataBind()

        Dim dtCpt As DataTable = New RegistrationBLL().GetParamData(Session("HoCode").ToString())

        ' With no parameter row or a null flag, the header keeps its template text; "Y" shows "CPT
        ' Code" and any other value shows "Alias".
        If dtCpt.Rows.Count > 0 AndAlso Not IsDBNull(dtCpt.Rows(0)("opc_cptentryinbilling")) Then
            If dtCpt.Rows(0)("opc_cptentryinbilling").ToString = "Y" Then
                CType(RptProcedReq.Controls(0).Controls(0).FindControl("lblalias"), System.Web.UI.WebControls.Label).Text = "CPT Code"
            Else
                CType(RptProcedReq.Controls(0).Controls(0).FindControl("lblalias"), System.Web.UI.WebControls.Label).Text = "Alias"
            End If
        End If

        ' Zero is formatted with decimalCount decimal places and no digit grouping, so a
        ' decimalCount of 2 gives "0.00".
        lblGross.InnerHtml = FormatNumber("0", CInt(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
        lblDiscount.InnerHtml = FormatNumber("0", CInt(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
        lblNet.InnerHtml = FormatNumber("0", CInt(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
        lblNonInsured.InnerHtml = FormatNumber("0", CInt(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
        lblCoPayment.InnerHtml = FormatNumber("0", CInt(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
        lblDuduct.InnerHtml = FormatNumber("0", CInt(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
        lblPatientPay.InnerHtml = FormatNumber("0", CInt(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
        lblCreditAmount.InnerHtml = FormatNumber("0", CInt(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
        lblTax.InnerHtml = FormatNumber("0", CInt(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)

        ' The cash and credit tax hidden fields are zeroed in the same format as the labels, so
        ' they match the reset totals.
        hidTotalTaxCash.Value = FormatNumber("0", CInt(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
        hidTotalTaxCredit.Value = FormatNumber("0", CInt(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)

        _genFun.RunScript(Me, "InitTaxSettings();", True)

        txtcashsettle.Value = ""
        txtcashPOP.Value = ""
        txtpatpayPOP.Value = ""

        DisableControls()

        ' The integer 0 is converted to the string "0" when it is assigned to Value.
        hidadvance.Value = 0

        ' Types C and M empty and lock the customer field, R unlocks it and marks it mandatory,
        ' and any other value leaves it as it was.
        If ddlBill.SelectedValue = "C" Or ddlBill.SelectedValue = "M" Then
            txtCustomer.Value = "" : hidCustCode.Value = "" : lblinsurance.InnerText = ""
            txtCustomer.Disabled = True
            hdnsccode.Value = ""
        ElseIf ddlBill.SelectedValue = "R" Then
            txtCustomer.Disabled = False
            txtCustomer.Attributes.Add("class", "Mandatory")
        End If

        ' hidFromMethod is set to "I" before the patient() script is queued, so the value goes to
        ' the client with that script.
        hidFromMethod.Value = "I" : _genFun.RunScript(Me, "patient();", True)


    End Sub

End Class
