' Sets up a billing page: it loads a doctor's default tax settings for the browser and decides
' which save, delete, discount and insurance inputs the current user may use.
' GetTaxSettingsForDoctor copies the first row of tax settings into four hidden fields and then
' emits a call to the client-side InsertTaxDetails function with those values. DisableControls
' runs EditDelRights first, so hfDiscountEditable and button visibility are settled before it
' adjusts the repeater's footer row. The two methods share state through hidden fields (hdrpcslno,
' hdnedit, hdnsccode, hdfrom), the bill-type dropdown, and the HoCode, UserCode and UserName
' session values.
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.SqlDataLayer

Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.SessionState
Partial Class OP_OPBilling
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Helper shared by both methods; its RunScript sends each generated script to the page.
    ''' </summary>
    Private _genFun As New GenFunction

    ''' <summary>
    ''' EditDelRights sets this to True when the user's menu data contains TAXCHANGE.
    ''' </summary>
    Protected WithEvents hdnTaxRt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents ddlBill As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtDoctor As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents HidDocCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidDefTaxCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidDefTaxDesc As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidDefTaxPerc As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidDefTaxSplitPerc As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnsccode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdfrom As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' A non-empty value switches EditDelRights into the branch where Save follows the Edit right
    ''' and Delete follows the Delete right; when empty, Save follows the Add right.
    ''' </summary>
    Protected WithEvents hdrpcslno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnedit As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hfDiscountEditable As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents RptProcedReq As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents btndelete As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btSave As Global.System.Web.UI.WebControls.Button

    Private Sub GetTaxSettingsForDoctor(ByVal _DoCode As String)
        Dim _doctor As New DoctorBLL
        Dim _dt_taxsett As New DataTable

        _dt_taxsett = _doctor.GetTaxSettingsForDoctor(_DoCode, Session("HoCode"))
        ' Only the first row is read. A missing or empty table blanks all four fields, so values
        ' from a previously selected doctor do not carry over.
        If Not IsNothing(_dt_taxsett) AndAlso _dt_taxsett.Rows.Count > 0 Then
            hidDefTaxCode.Value = IIf(IsDBNull(_dt_taxsett.Rows(0).Item("DOC_TAXCODE")) = True, "", _dt_taxsett.Rows(0).Item("DOC_TAXCODE"))
            hidDefTaxDesc.Value = IIf(IsDBNull(_dt_taxsett.Rows(0).Item("TXC_DESC")) = True, "", _dt_taxsett.Rows(0).Item("TXC_DESC"))
            hidDefTaxPerc.Value = IIf(IsDBNull(_dt_taxsett.Rows(0).Item("TXN_SALPER")) = True, "", _dt_taxsett.Rows(0).Item("TXN_SALPER"))
            ' The split percentage falls back to 0 rather than "", so the hidden field holds "0"
            ' when no value is stored.
            hidDefTaxSplitPerc.Value = IIf(IsDBNull(_dt_taxsett.Rows(0).Item("DON_TAXSPLITPER")) = True, 0, _dt_taxsett.Rows(0).Item("DON_TAXSPLITPER"))
        Else
            hidDefTaxCode.Value = ""
            hidDefTaxDesc.Value = ""
            hidDefTaxPerc.Value = ""
            hidDefTaxSplitPerc.Value = 0
        End If
        ' Each value is escaped with JavaScriptStringEncode so a quote inside it cannot end the
        ' JavaScript string early; for example, a description containing O'Neil is emitted as
        ' O\'Neil. The four middle arguments are always passed empty.
        _genFun.RunScript(Me, "InsertTaxDetails('" & System.Web.HttpUtility.JavaScriptStringEncode(hidDefTaxDesc.Value) & "', '" & System.Web.HttpUtility.JavaScriptStringEncode(hidDefTaxCode.Value) & "', '', '', '', '', '" & System.Web.HttpUtility.JavaScriptStringEncode(hidDefTaxPerc.Value) & "', '" & System.Web.HttpUtility.JavaScriptStringEncode(hidDefTaxSplitPerc.Value) & "');", True)
    End Sub

    Private Sub EditDelRights()
        Dim _dt_rights As New DataTable
        Dim _menu As New MenuBLL

        ' Discount entry is off unless an ALLOW_DISCOUNTENTRY item is found in the loop below.
        hfDiscountEditable.Value = "N"
        ' These early hides are overridden later when hdrpcslno is set. When hdrpcslno is empty,
        ' btSave is overridden again by the Add check, so only btndelete keeps this value.
        If hdnedit.Value = "E" Then
            btndelete.Visible = False
            btSave.Visible = False
        End If
        If hdrpcslno.Value <> "" Then
            btndelete.Visible = False
            btSave.Visible = False
        End If
        Dim drights As New UserRightsDto
        Dim duprof As New UserProfileDAL
        ' These profile rights are the baseline. The menu items below can only raise Edit and
        ' Delete to True and never lower them.
        drights = duprof.GetUserRightsByUniqueid(Session("UserCode"), "OP", "OPBILLING", Session("HoCode"))
        _dt_rights = _menu.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "OP", "S", "")
        If _dt_rights.Rows.Count > 0 Then
            For i As Integer = 0 To _dt_rights.Rows.Count - 1
                If _dt_rights.Rows(i).Item("CMENU_UNIQUEID").ToString = "ALLOW_OPBILL_EDIT" Then
                    drights.Edit = True
                End If
                ' The cancel item grants Delete only when hdrpcslno is set. Otherwise it is
                ' ignored.
                If hdrpcslno.Value <> "" Then
                    If _dt_rights.Rows(i).Item("CMENU_UNIQUEID").ToString = "ALLOW_OPBILL_CANCEL" Then
                        drights.Delete = True
                    End If
                End If
                If _dt_rights.Rows(i).Item("CMENU_UNIQUEID").ToString = "ALLOW_DISCOUNTENTRY" Then
                    hfDiscountEditable.Value = "Y"
                End If
                If _dt_rights.Rows(i).Item("CMENU_UNIQUEID").ToString = "TAXCHANGE" Then
                    hdnTaxRt.Value = True
                End If
            Next
        End If
        If hdrpcslno.Value <> "" Then
            If drights.Edit = True Then
                btSave.Visible = True
            Else
                btSave.Visible = False
            End If
            If drights.Delete = True Then
                btndelete.Visible = True
            Else
                btndelete.Visible = False
            End If
        Else
            If drights.Add = True Then
                btSave.Visible = True
            Else
                btSave.Visible = False
            End If
        End If
    End Sub
    Private Sub DisableControls()
        Dim cntrl As Control

        EditDelRights()

        ' The repeater's last child item is taken as the footer, and its first control is the
        ' container searched by every FindControl below. If the repeater has no children, the
        ' index becomes -1 and this line throws.
        cntrl = RptProcedReq.Controls(RptProcedReq.Controls.Count - 1).Controls(0)

        If hfDiscountEditable.Value = "N" Then
            ' These scripts run in the browser and target the rendered client IDs of the discount
            ' inputs. They mirror the Y/N decision made in EditDelRights.
            _genFun.RunScript(Me, "$('#RptProcedReq_txtDiscPercentage').attr('disabled','disabled');", True)
            _genFun.RunScript(Me, "$('#RptProcedReq_txtDiscAmount').attr('disabled','disabled');", True)
        Else
            _genFun.RunScript(Me, "$('#RptProcedReq_txtDiscPercentage').removeAttr('disabled');", True)
            _genFun.RunScript(Me, "$('#RptProcedReq_txtDiscAmount').removeAttr('disabled');", True)
        End If
        ' Focus goes to the procedure list only when the page was opened with hdfrom equal to
        ' "op".
        If hdfrom.Value = "op" Then
            CType(cntrl.FindControl("TxtProcedurelist"), HtmlControls.HtmlInputText).Focus()
        End If
        ' The footer's doctor name and code are copied from the page-level doctor fields, so new
        ' rows default to the selected doctor.
        CType(cntrl.FindControl("txtproDoctor"), HtmlControls.HtmlInputText).Value = txtDoctor.Value
        CType(cntrl.FindControl("hidFootDoCode"), HtmlControls.HtmlInputHidden).Value = HidDocCode.Value
        ' For bill types C and M, the insured checkbox is cleared and the deductible and
        ' co-payment inputs are locked, whatever the value of hdnsccode.
        If ddlBill.SelectedValue = "C" Or ddlBill.SelectedValue = "M" Then
            CType(cntrl.FindControl("chkInsured"), System.Web.UI.WebControls.CheckBox).Checked = False
            CType(cntrl.FindControl("chkInsured"), System.Web.UI.WebControls.CheckBox).Enabled = False

            CType(cntrl.FindControl("txtDeductPerc"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = True
            CType(cntrl.FindControl("txtDeduct"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = True
            CType(cntrl.FindControl("txtCoPaymentPerc"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = True
            CType(cntrl.FindControl("txtCopaymentAmount"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = True
        Else
            ' For other bill types, the insurance inputs are enabled only when hdnsccode has a
            ' value.
            If hdnsccode.Value = "" Then
                CType(cntrl.FindControl("chkInsured"), System.Web.UI.WebControls.CheckBox).Checked = False
                CType(cntrl.FindControl("chkInsured"), System.Web.UI.WebControls.CheckBox).Enabled = False

                CType(cntrl.FindControl("txtDeductPerc"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = True
                CType(cntrl.FindControl("txtDeduct"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = True
                CType(cntrl.FindControl("txtCoPaymentPerc"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = True
                CType(cntrl.FindControl("txtCopaymentAmount"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = True
            Else
                ' The Checked state is not touched when enabling, so any posted value of the
                ' checkbox is kept.
                CType(cntrl.FindControl("chkInsured"), System.Web.UI.WebControls.CheckBox).Enabled = True

                CType(cntrl.FindControl("txtDeductPerc"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = False
                CType(cntrl.FindControl("txtDeduct"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = False
                CType(cntrl.FindControl("txtCoPaymentPerc"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = False
                CType(cntrl.FindControl("txtCopaymentAmount"), System.Web.UI.HtmlControls.HtmlInputText).Disabled = False
            End If
        End If
        cntrl = Nothing
    End Sub
End Class
