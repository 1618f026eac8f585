Imports System.Web.UI.WebControls

Partial Class OP_OPBilling
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Each field is bound to the markup control whose ID equals its name. Renaming only one side
    ''' leaves the field Nothing, and changing only one side's type breaks page compilation.
    ''' </summary>
    Protected WithEvents txtPatientType As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' Fields are Protected so the page class built from the markup can assign them. Private would
    ''' leave them unset.
    ''' </summary>
    Protected WithEvents hidPatientType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' The bill-type change and Clear reset both tax totals to a formatted zero. A loaded bill
    ''' fills them from RPN_TOTTAXCH and RPN_TOTTAXCR, with DBNull read as zero.
    ''' </summary>
    Protected WithEvents hidTotalTaxCash As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidTotalTaxCredit As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Bill types "C" and "M" empty and disable this box. Bill type "R" enables it and gives it the
    ''' Mandatory class. Any other type leaves it as it is.
    ''' </summary>
    Protected WithEvents txtCustomer As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' This is emptied with txtCustomer whenever the customer is reset, both by Clear and by bill
    ''' types "C" and "M".
    ''' </summary>
    Protected WithEvents hidCustCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents lblinsurance As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' This is made visible only when the loaded bill has a positive refund. It then shows
    ''' "Refunded Amount" followed by the formatted sum.
    ''' </summary>
    Protected WithEvents lblcancel As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' When this is not empty, the loaded Basedon value picks which copay panel the client shows.
    ''' Clear empties it.
    ''' </summary>
    Protected WithEvents hdninsslno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnvisitdate As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Clear empties this for the next bill.
    ''' </summary>
    Protected WithEvents hdvisitslno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' GetRPLoadOPBill takes this along with the receipt serial, so it must hold the right value
    ''' before a bill is loaded.
    ''' </summary>
    Protected WithEvents hdnopcslno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnopno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnconsoleedit As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnupdated As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnopoutlet As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnrpccancel As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnapcbefore As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnreason As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnauthcode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' A bill load fills this from GetOPdaycloseOPBill. It is then emptied again for an "O" bill
    ''' opened from "op".
    ''' </summary>
    Protected WithEvents hdndayclose As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' The bill-type change sets this to "I" just before it queues patient().
    ''' </summary>
    Protected WithEvents hidFromMethod As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidVisit As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' A bill load fills this from RPN_ACTCREDIT, storing a formatted zero when the value is
    ''' DBNull.
    ''' </summary>
    Protected WithEvents hidActcredit As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnopccashcollect As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' This defaults to "N" when the loaded RPC_TAXONNET is DBNull.
    ''' </summary>
    Protected WithEvents hdnTaxonNet As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnOrgTaxonNet As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnTaxMode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnUserShift As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' This defaults to "Y" when the loaded VSC_TAXREQ is DBNull, the opposite default to
    ''' hdnTaxonNet.
    ''' </summary>
    Protected WithEvents hdnTaxRqd As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents PatientDataDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' Text set on these spans server-side persists in view state. Changes made to them in the
    ''' browser never reach the server; only posted inputs such as the hidden fields do.
    ''' </summary>
    Protected WithEvents lblGross As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblDiscount As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblNet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblTax As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblNonInsured As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblCoPayment As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblDuduct As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' Unlike the other totals, this is formatted with hidDecimal places rather than decimalCount.
    ''' </summary>
    Protected WithEvents lblAdvance As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' This holds the raw RPN_PTPAYABLE text, while lblPatientPay shows the same value formatted.
    ''' </summary>
    Protected WithEvents hidPtpay As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents lblCreditAmount As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' This is copied from lblPatientPay after the grid bind, so it holds formatted text, not the
    ''' raw figure in hidPtpay.
    ''' </summary>
    Protected WithEvents hdnbeforecr As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents BillingGridDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents btnAdvance As Global.System.Web.UI.HtmlControls.HtmlButton
    Protected WithEvents SearchBtn As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnPrint As Global.System.Web.UI.HtmlControls.HtmlButton
    Protected WithEvents btnadvsav As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents CloseButton As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btAmount As Global.System.Web.UI.WebControls.Button
    Protected WithEvents txtreason As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DdlAuthority As Global.System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' On a partial postback only content inside UpdatePanel1 is re-rendered. Server-side changes
    ''' to controls outside it are not sent to the browser then.
    ''' </summary>
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    ''' <summary>
    ''' The settlement fields are plain HTML inputs, so amounts arrive as raw, unformatted,
    ''' unvalidated text in Value.
    ''' </summary>
    Protected WithEvents txtpatpayPOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' A bill load prefills this with patient payable, so the default settlement assumes full cash.
    ''' With payable 500 and no cheque or credit, settle is 500 and return is 0.
    ''' </summary>
    Protected WithEvents txtcashPOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' When a bill loads, empty cheque and credit boxes count as 0 in the balance. Clear resets
    ''' both to a formatted zero.
    ''' </summary>
    Protected WithEvents txtcheqPOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtcreditPOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' On load, the settled cash is capped at the balance. For example, payable 500, cheque 100 and
    ''' cash 500 give a balance of 400, settle 400 and an excess of 100.
    ''' </summary>
    Protected WithEvents txtcashsettle As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents ddlBankpymt As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents cardnoPOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' This is the total tendered minus the return. In the example above, 600 - 100 = 500.
    ''' </summary>
    Protected WithEvents txttotalsettle As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtchqnoPOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtcardnmPOP As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' This reads "Return Amount" when the excess is zero or more and "Pending Amount" when it is
    ''' negative. In both cases txtreturnamt holds the figure.
    ''' </summary>
    Protected WithEvents lblretnamt As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents txtreturnamt As Global.System.Web.UI.HtmlControls.HtmlInputText

    Protected WithEvents ddlBank As Global.System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' A bill load sets this to Val of hidadvance, so a non-numeric advance becomes 0.
    ''' </summary>
    Protected WithEvents hidOrgAdvance As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents updateProgress1 As Global.System.Web.UI.UpdateProgress
    Protected WithEvents UpdatePanel5 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents divadvance As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents btnItemadd As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnPatientSearch As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents setsearchvalueBtn As Global.System.Web.UI.WebControls.Button
    Protected WithEvents hdptno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' This holds the loaded RPD_DATE converted straight to text, so unlike lblBillDate it is not
    ''' forced to dd/MM/yyyy.
    ''' </summary>
    Protected WithEvents hidBilldate As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' A bill load passes this through CInt as a count of decimal places, so it must hold a number
    ''' then. An empty value makes CInt throw, and the load stops in its catch.
    ''' </summary>
    Protected WithEvents hidDecimal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidRateedit As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidSettlement As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents lblBillMode As Global.System.Web.UI.HtmlControls.HtmlGenericControl

End Class
