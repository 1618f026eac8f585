' Resets the outpatient billing form to a blank entry state. Patient, customer, doctor and payment
' inputs are emptied and every amount is zeroed at the configured number of decimals. The bill
' date is taken from the stored working date, falling back to the server's date. A fresh bill
' number is then fetched for the first bill type, and the procedure grid is rebound empty. Any
' exception is logged rather than rethrown.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Cylaza.Mediware.CAS.SqlDataLayer
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.UI.WebControls
Imports System.Globalization
Imports System.IO
Imports System.Drawing
Imports System.Math


Partial Public Class OP_OPBilling
    Inherits System.Web.UI.Page

#Region "Declaration"
#End Region

    Protected WithEvents hidPtId As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents lblBillDate As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents txtSalutation As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hidSalutation As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtPatientName As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtchqdatePOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtexpdatePOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtaccnoPOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtauthcodePOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtbanknmPOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents ddlSwipe As Global.System.Web.UI.WebControls.DropDownList

#Region "Clear contents"
    ''' <summary>
    ''' Steps run in order inside one Try, so a failure at any step leaves every later field
    ''' unreset. The page is then only partly cleared, and the only trace is the log entry.
    ''' </summary>
    Private Sub Clear()
        Try
            txtPatientID.Value = ""
            hidPtId.Value = ""
            ddlBill.SelectedIndex = 0
            txtCustomer.Value = ""
            hidCustCode.Value = ""
            txtSalutation.Value = ""
            hidSalutation.Value = ""
            ' FormatNumber takes decimalCount as digits after the decimal point, so a value of 2
            ' yields "0.00". TriState.False turns off digit grouping. If decimalCount is not
            ' numeric, Convert.ToInt32 throws and the Catch below ends the reset here.
            txtcashPOP.Value = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            txtcheqPOP.Value = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            txtcashsettle.Value = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            txttotalsettle.Value = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            txtreturnamt.Value = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            txtcreditPOP.Value = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            cardnoPOP.Value = ""
            txtcardnmPOP.Value = ""
            txtexpdatePOP.Value = ""
            txtauthcodePOP.Value = ""
            ' Setting SelectedIndex to 0 requires the list to hold at least one item. On an empty
            ' list the setter throws ArgumentOutOfRangeException, which stops the remaining
            ' resets.
            ddlSwipe.SelectedIndex = 0
            ddlBankpymt.SelectedIndex = 0
            txtchqnoPOP.Value = ""
            txtchqdatePOP.Value = ""
            txtaccnoPOP.Value = ""
            txtbanknmPOP.Value = ""
            txtPatientName.Value = ""
            txtPatientType.Value = ""
            hidPatientType.Value = ""
            txtDoctor.Value = ""
            HidDocCode.Value = ""
            ' Passes the client functions InitTaxFields and InitTaxSettings to _genFun.RunScript.
            ' The tax inputs kept in the browser are reset by that script rather than by server
            ' code.
            _genFun.RunScript(Me, "InitTaxFields();InitTaxSettings(); ", True)

            lblGross.InnerHtml = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            lblDiscount.InnerHtml = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            lblNet.InnerHtml = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            lblNonInsured.InnerHtml = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            lblCoPayment.InnerHtml = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            lblDuduct.InnerHtml = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            lblPatientPay.InnerHtml = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            lblCreditAmount.InnerHtml = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            lblTax.InnerHtml = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)

            hidTotalTaxCash.Value = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            hidTotalTaxCredit.Value = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            hidTotalTaxCredit.Value = FormatNumber("0", System.Convert.ToInt32(decimalCount), , , TriState.False)
            Dim ds As New DataTable
            Dim wdate As String
            Dim dt As Date
            ' The first row's opd_wdate is parsed with CDate under the current culture, then
            ' written out as dd/MM/yyyy with the invariant culture. ConvertToDate reads it back
            ' into dt, so the label shows a fixed day/month/year layout whatever the server
            ' culture. An empty table falls back to the server clock.
            ds = OPBillBLL.GetDate()
            If ds.Rows.Count > 0 Then
                wdate = CDate(ds.Rows(0)("opd_wdate").ToString()).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                _genFun.ConvertToDate(wdate, dt, "dd/MM/yyyy")
                lblBillDate.InnerText = dt.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            Else
                lblBillDate.InnerText = DateTime.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            End If
            ' This must follow the ddlBill reset above, because the number is requested for the
            ' now-selected first bill type. The BLCode and HoCode session entries must exist,
            ' since ToString on a missing entry throws.
            lblBillNo.InnerText = OPBillBLL.GetRPNo(System.Web.HttpContext.Current.Session("BLCode").ToString(), ddlBill.SelectedValue, Session("HoCode").ToString())
            FillRepeater("")
            hdvisitslno.Value = ""
            ' Puts the hidden flag back to "S" and empties the visit, insurance and sccode keys,
            ' so nothing from a previously loaded bill stays attached to the form.
            hdnedit.Value = "S"
            hdninsslno.Value = ""
            hdnsccode.Value = ""
            lblinsurance.InnerText = ""
            ' Re-enables the insured checkbox in the browser, since a loaded record may have left
            ' it disabled.
            _genFun.RunScript(Me, "$('#chkInsured').removeAttr('disabled'); ", True)

            txtDoctor.Value = ""
            HidDocCode.Value = ""

        Catch exp As Exception
            ' Records the method name, the exception message and the requested raw URL. The
            ' exception is swallowed, so callers cannot tell that the reset failed.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, exp, "", "")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Binds the procedure grid to an empty table, so only its header and entry row show.
    ''' </summary>
    Private Sub FillRepeater(ByVal rpcslno As String)
        RptProcedReq.DataSource = New DataTable
        RptProcedReq.DataBind()
    End Sub

End Class
