Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
Partial Public Class op_opbilling_aspx
    Inherits Global.OP_OPBilling

    '''<summary>
    '''popupdate control.
    '''</summary>
    Protected WithEvents popupdate As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''txtfdate control.
    '''</summary>
    Protected WithEvents txtfdate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txttdate control.
    '''</summary>
    Protected WithEvents txttdate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''SearchbillBtn control.
    '''</summary>
    Protected WithEvents SearchbillBtn As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnClearSearch control.
    '''</summary>
    Protected WithEvents btnClearSearch As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''hfswaipeMachineCode control.
    '''</summary>
    Protected WithEvents hfswaipeMachineCode As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hdnisadv control.
    '''</summary>
    Protected WithEvents hdnisadv As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''btnAdvanceSplit control.
    '''</summary>
    Protected WithEvents btnAdvanceSplit As Global.System.Web.UI.HtmlControls.HtmlInputButton

    ''' <summary>
    ''' Fills the popupdate panel's template container with the payment popup's contents. Controls
    ''' render in the order they are added, so each literal string closes or opens the table cells
    ''' around the input that follows it. Moving a builder call without also moving its neighbouring
    ''' literals puts that input in the wrong column. Each __BuildControl function called here also
    ''' stores its control in the matching page field, so code-behind can reach these inputs once
    ''' the template has been instantiated.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Sub __BuildControl__control136(ByVal __ctrl As Control)
        Dim ctlPatPay, ctlCardName As HtmlInputText
        Dim ctlReturnLabel As HtmlGenericControl
        Dim ctlReturnAmt, ctlChequeDate, ctlExpiryDate, ctlAccountNo, ctlAuthCode, ctlBankName As HtmlInputText
        Dim ctlBank, ctlSwipe As DropDownList
        Dim ctlCash As HtmlInputText
        Dim ctlOk As HtmlInputButton
        Dim ctlCheque, ctlCredit, ctlCashSettle As HtmlInputText
        Dim ctlBankPayment As DropDownList
        Dim ctlCardNo, ctlTotalSettle, ctlChequeNo As HtmlInputText
        ' AddParsedSubObject adds each child as if it had been parsed from markup; for a plain
        ' Control, that appends it to the container's Controls collection.
        Dim parser As IParserAccessor = __ctrl
        ' Puts the "Patient Payable :" caption directly before the first input, with no table cell
        ' markup around it.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    Patient Payable :" & vbCrLf & "                "))
        ctlPatPay = __BuildControltxtpatpayPOP()
        parser.AddParsedSubObject(ctlPatPay)
        ' Inserts a block of static markup kept in the page's resources instead of an inline
        ' string; the cash input lands in whatever cell that block leaves open.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(244496, 880, True))
        ctlCash = __BuildControltxtcashPOP()
        parser.AddParsedSubObject(ctlCash)
        ' Closes the cash cell, adds an empty label cell, and opens the cell that holds the cheque
        ' input.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td></td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        ctlCheque = __BuildControltxtcheqPOP()
        parser.AddParsedSubObject(ctlCheque)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td></td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        ctlCredit = __BuildControltxtcreditPOP()
        parser.AddParsedSubObject(ctlCredit)
        ' Static markup from resources separates the credit input from the cash-settle input.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(245376, 273, True))
        ctlCashSettle = __BuildControltxtcashsettle()
        parser.AddParsedSubObject(ctlCashSettle)
        ' Closes the cash-settle cell and emits the "Payment Types" caption cell ahead of the
        ' payment-type drop-down.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Payment Types</td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        ctlBankPayment = __BuildControlddlBankpymt()
        parser.AddParsedSubObject(ctlBankPayment)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Card No." & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        ctlCardNo = __BuildControlcardnoPOP()
        parser.AddParsedSubObject(ctlCardNo)
        ' Static markup from resources sits between the card number input and the total-settle
        ' input.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(245649, 274, True))
        ctlTotalSettle = __BuildControltxttotalsettle()
        parser.AddParsedSubObject(ctlTotalSettle)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Cheque/DD No./Ref No." & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        ctlChequeNo = __BuildControltxtchqnoPOP()
        parser.AddParsedSubObject(ctlChequeNo)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Name" & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        ctlCardName = __BuildControltxtcardnmPOP()
        parser.AddParsedSubObject(ctlCardName)
        ' Ends the current table row and starts a new one; its first cell has a minimum width so
        ' the return-amount label keeps its column width.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                            <tr>" & vbCrLf & "                                <td style=""min-width:85px;"">" & vbCrLf & "                                    "))
        ctlReturnLabel = __BuildControllblretnamt()
        parser.AddParsedSubObject(ctlReturnLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        ctlReturnAmt = __BuildControltxtreturnamt()
        parser.AddParsedSubObject(ctlReturnAmt)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Date" & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        ctlChequeDate = __BuildControltxtchqdatePOP()
        parser.AddParsedSubObject(ctlChequeDate)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Expiry Date" & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        ctlExpiryDate = __BuildControltxtexpdatePOP()
        parser.AddParsedSubObject(ctlExpiryDate)
        ' Static markup from resources sits between the expiry date input and the account number
        ' input.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(245923, 358, True))
        ctlAccountNo = __BuildControltxtaccnoPOP()
        parser.AddParsedSubObject(ctlAccountNo)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Auth. Code" & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        ctlAuthCode = __BuildControltxtauthcodePOP()
        parser.AddParsedSubObject(ctlAuthCode)
        ' Static markup from resources comes before the bank name input.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(246281, 351, True))
        ctlBankName = __BuildControltxtbanknmPOP()
        parser.AddParsedSubObject(ctlBankName)
        ' Only whitespace separates the bank name text box from the bank drop-down, so both render
        ' inside the same cell.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        ctlBank = __BuildControlddlBank()
        parser.AddParsedSubObject(ctlBank)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Swiping Machine</td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        ctlSwipe = __BuildControlddlSwipe()
        parser.AddParsedSubObject(ctlSwipe)
        ' Static markup from resources sits between the swiping machine drop-down and the OK
        ' button.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(246632, 258, True))
        ctlOk = __BuildControlbtnok()
        parser.AddParsedSubObject(ctlOk)
        ' A final static block from resources closes the markup that remains open after the OK
        ' button.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(246890, 265, True))
    End Sub

    ''' <summary>
    ''' The panel's ContentTemplate wraps __BuildControl__control136 in a CompiledTemplateBuilder.
    ''' The popup's inputs are therefore created when the UpdatePanel instantiates its template, not
    ''' inside this function. Until that happens, the page fields for those inputs stay unassigned.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlpopupdate() As UpdatePanel
        Dim ctrl As UpdatePanel = New UpdatePanel()
        popupdate = ctrl
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control136))
        ctrl.ID = "popupdate"
        Return ctrl
    End Function

    ''' <summary>
    ''' From-date box for the search. It is read-only, so its value is meant to come from the NewCal
    ''' picker that opens on focus. The picker is given the literal id 'txtfdate' and the format
    ''' 'ddmmyyyy'. Renaming the ID therefore also requires editing the onfocus string.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControltxtfdate() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txtfdate = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtfdate"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "datefortxt search")
        CType(ctrl, IAttributeAccessor).SetAttribute("onfocus", "javascript:NewCal('txtfdate','ddmmyyyy')")
        CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
        Return ctrl
    End Function

    ''' <summary>
    ''' To-date box, built the same way as the from-date box. Its onfocus call also repeats its own
    ''' ID as a literal, so the two must be kept in step.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControltxttdate() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        txttdate = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "datefortxt search")
        ctrl.ID = "txttdate"
        CType(ctrl, IAttributeAccessor).SetAttribute("onfocus", "javascript:NewCal('txttdate','ddmmyyyy')")
        CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
        Return ctrl
    End Function

    ''' <summary>
    ''' Search button. Because its type is "button", clicking it does not submit the form, and no
    ''' ServerClick handler is attached here. It shares the "search" class with the two date boxes;
    ''' the caption shows the Alt+R shortcut.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlSearchbillBtn() As HtmlInputButton
        Dim ctrl As HtmlInputButton = New HtmlInputButton()
        SearchbillBtn = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton search")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100px; margin-left: 5px; margin-top: -4px;height: 30px;")
        ctrl.ID = "SearchbillBtn"
        ctrl.Value = "Search [Alt+R]"
        Return ctrl
    End Function

    ''' <summary>
    ''' Clear button, styled like the search button but without the "search" class. It has no server
    ''' handler attached here.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlbtnClearSearch() As HtmlInputButton
        Dim ctrl As HtmlInputButton = New HtmlInputButton()
        btnClearSearch = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100px; margin-left: 5px; margin-top: -4px;height: 30px;")
        ctrl.ID = "btnClearSearch"
        ctrl.Value = "Clear [Alt+C]"
        Return ctrl
    End Function

    ''' <summary>
    ''' Hidden field created with no initial value. As a WebControls.HiddenField, it posts its value
    ''' back and restores it through view state.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlhfswaipeMachineCode() As HiddenField
        Dim ctrl As HiddenField = New HiddenField()
        hfswaipeMachineCode = ctrl
        ctrl.ID = "hfswaipeMachineCode"
        Return ctrl
    End Function

    ''' <summary>
    ''' hdnisadv is given an explicit empty string as its starting value. Setting TemplateControl to
    ''' the page ties the control to this page, like the other hidden inputs built below.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlhdnisadv() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hdnisadv = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnisadv"
        ctrl.Value = ""
        Return ctrl
    End Function

    ''' <summary>
    ''' hidTotalAdvance is created with no initial value, so it posts back empty until a value is
    ''' assigned.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlhidTotalAdvance() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hidTotalAdvance = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidTotalAdvance"
        Return ctrl
    End Function

    ''' <summary>
    ''' hidAdvanceSettle is another hidden input. Because its type is hidden, the inline width style
    ''' has no visible effect on layout.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlhidAdvanceSettle() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hidAdvanceSettle = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidAdvanceSettle"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:10px")
        Return ctrl
    End Function

    ''' <summary>
    ''' Server-side button wired to btnAdvanceSplit_ServerClick. With a ServerClick handler
    ''' attached, the rendered button posts back when clicked even though its type is "button". The
    ''' display:none style hides it, so the user cannot click it directly on screen.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlbtnAdvanceSplit() As HtmlInputButton
        Dim ctrl As HtmlInputButton = New HtmlInputButton()
        btnAdvanceSplit = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.ID = "btnAdvanceSplit"
        AddHandler ctrl.ServerClick, AddressOf Me.btnAdvanceSplit_ServerClick
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "display:none")
        Return ctrl
    End Function

    ''' <summary>
    ''' Hidden input hidadvance, with no initial value set here.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlhidadvance() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hidadvance = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidadvance"
        Return ctrl
    End Function

    ''' <summary>
    ''' Hidden input hidOrgAdvance, with no initial value set here.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlhidOrgAdvance() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        hidOrgAdvance = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidOrgAdvance"
        Return ctrl
    End Function

    ''' <summary>
    ''' Hidden "Select" button bound to btValidate_ServerClick. Like btnAdvanceSplit, it posts back
    ''' through its ServerClick handler while display:none keeps it off screen.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlbtValidate() As HtmlInputButton
        Dim ctrl As HtmlInputButton = New HtmlInputButton()
        btValidate = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.ID = "btValidate"
        AddHandler ctrl.ServerClick, AddressOf Me.btValidate_ServerClick
        ctrl.Value = "Select"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none")
        Return ctrl
    End Function

    ''' <summary>
    ''' ApplyStyleSheetSkin(Me) applies the page's stylesheet theme skin to this checkbox. Only the
    ''' WebControls checkbox in this group receives that call; the Html controls do not use skins.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlchkAdvNotReq() As CheckBox
        Dim ctrl As CheckBox = New CheckBox()
        chkAdvNotReq = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "chkAdvNotReq"
        Return ctrl
    End Function

    ''' <summary>
    ''' Header template of grdAdvance. It is a single static markup block from resources, rendered
    ''' once before the first item.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Sub __BuildControl__control138(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(247155, 1686, True))
    End Sub

    ''' <summary>
    ''' Row opener for each advance item. A DataBoundLiteralControl(2, 1) holds two static strings
    ''' and one bound slot, rendered as static 0, bound 0, static 1. With AR_no = 1234, the output
    ''' reads "&lt;tr style="background: white;" id='1234'&gt;" followed by the opening of the first
    ''' cell.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControl__control140() As DataBoundLiteralControl
        Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & vbCrLf & "                                        <tr style=""background: white;"" id='")
        ctrl.SetStaticString(1, "'>" & vbCrLf & "                                            <td class=''>" & vbCrLf & "                                                ")
        AddHandler ctrl.DataBinding, AddressOf __DataBind__control140
        Return ctrl
    End Function

    ''' <summary>
    ''' Runs during the item's DataBind. BindingContainer is the RepeaterItem, and DataItem("AR_no")
    ''' is a late-bound column lookup on the row object. Convert.ToString turns a DBNull or Nothing
    ''' value into an empty string, which leaves the row id empty.
    ''' </summary>
    Public Sub __DataBind__control140(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim container As RepeaterItem
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        container = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, Convert.ToString(container.DataItem("AR_no"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Hidden hdnarslno input placed inside the first cell. This builder runs once per
    ''' RepeaterItem, and the item is a naming container, so each row's copy gets its own client id
    ''' while keeping the same server ID.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControl__control141() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnarslno"
        AddHandler ctrl.DataBinding, AddressOf __DataBinding__control141
        Return ctrl
    End Function

    ''' <summary>
    ''' Copies the row's ar_slno into the hidden input's value, so the serial number is posted back
    ''' alongside that row's advance entry.
    ''' </summary>
    Public Sub __DataBinding__control141(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        container = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.DataItem("ar_slno"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Body of each advance row: seven static strings and six bound slots, rendered alternately
    ''' from static 0 to static 6. The bound slots fill the AR number, date, description, amount,
    ''' settled amount and balance cells. The last static string opens the cell that receives the
    ''' advance text box. The RecClass, SetClass and BalClass classes mark the three amount columns.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControl__control142() As DataBoundLiteralControl
        Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(7, 6)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & "                                                ")
        ctrl.SetStaticString(1, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td class=''>" & vbCrLf & "                                                ")
        ctrl.SetStaticString(2, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td class=''>" & vbCrLf & "                                                ")
        ctrl.SetStaticString(3, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td class='TAR RecClass'>" & vbCrLf & "                                                ")
        ctrl.SetStaticString(4, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td class='TAR SetClass'>" & vbCrLf & "                                                ")
        ctrl.SetStaticString(5, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td class='TAR BalClass'>" & vbCrLf & "                                                ")
        ctrl.SetStaticString(6, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td class='TAR'>" & vbCrLf & "                                                ")
        AddHandler ctrl.DataBinding, AddressOf __DataBind__control142
        Return ctrl
    End Function

    ''' <summary>
    ''' Fills the six bound slots in the same order as the cells opened by the static strings. Slot
    ''' 0 repeats AR_no, which also serves as the row id.
    ''' </summary>
    Public Sub __DataBind__control142(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim container As RepeaterItem
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        container = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, Convert.ToString(container.DataItem("AR_no"), System.Globalization.CultureInfo.CurrentCulture))
        ' Formats the date as day/month/year with a 12-hour clock and AM/PM. For example, 14:05:09
        ' on 3 March 2024 renders as "03/03/2024 02:05:09 PM".
        target.SetDataBoundString(1, Convert.ToString(String.Format("{0:dd/MM/yyyy hh:mm:ss tt}", container.DataItem("ARD_DATE")), System.Globalization.CultureInfo.CurrentCulture))
        target.SetDataBoundString(2, Convert.ToString(container.DataItem("ARC_DESCRIPTION"), System.Globalization.CultureInfo.CurrentCulture))
        ' hidDecimal.Value must hold numeric text, because CDbl throws on empty or non-numeric
        ' input. It is parsed again for each amount column on every row. A value of 3 gives three
        ' decimals and anything else gives two. For example, ARN_AMOUNT 1500.5 renders as
        ' "1500.500" or "1500.50". IIf evaluates both branches, and the decimal separator follows
        ' the current culture.
        target.SetDataBoundString(3, Convert.ToString(IIf(CDbl(hidDecimal.Value) = 3, String.Format("{0:f3}", container.DataItem("ARN_AMOUNT")), String.Format("{0:f2}", container.DataItem("ARN_AMOUNT"))), System.Globalization.CultureInfo.CurrentCulture))
        ' The settled amount uses the same two- or three-decimal rule as the amount column.
        target.SetDataBoundString(4, Convert.ToString(IIf(CDbl(hidDecimal.Value) = 3, String.Format("{0:f3}", container.DataItem("ARN_SETTLEDAMT")), String.Format("{0:f2}", container.DataItem("ARN_SETTLEDAMT"))), System.Globalization.CultureInfo.CurrentCulture))
        ' The balance uses the same rule. Its cell carries BalClass so it can be picked out from
        ' the other amount cells.
        target.SetDataBoundString(5, Convert.ToString(IIf(CDbl(hidDecimal.Value) = 3, String.Format("{0:f3}", container.DataItem("BALANCE")), String.Format("{0:f2}", container.DataItem("BALANCE"))), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Editable advance amount for each row. Focusing the box selects its text so typing replaces
    ''' it. On keypress it returns the result of NumbersOnly(event), which decides whether the key
    ''' is accepted. The "advance" class groups these boxes across all rows.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControl__control143() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtadvanceas"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "advance txtDecimal")
        CType(ctrl, IAttributeAccessor).SetAttribute("onfocus", "this.select();")
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right; width: 85%")
        AddHandler ctrl.DataBinding, AddressOf __DataBinding__control143
        Return ctrl
    End Function

    ''' <summary>
    ''' Fills the box from the row's Advance column. Unlike the other amount cells, this value gets
    ''' no decimal formatting, only a culture-aware string conversion; DBNull gives an empty box.
    ''' </summary>
    Public Sub __DataBinding__control143(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim container As RepeaterItem
        Dim target As HtmlInputText = CType(sender, HtmlInputText)
        container = CType(target.BindingContainer, RepeaterItem)
        target.Value = Convert.ToString(container.DataItem("Advance"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Item template of grdAdvance, called once per data row. It adds the row opener, hidden serial
    ''' number, data cells, advance box and closing literal, in that order. Together they form
    ''' exactly one table row, so the order here must match the static strings in
    ''' __BuildControl__control142.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Sub __BuildControl__control139(ByVal __ctrl As Control)
        Dim rowStart As DataBoundLiteralControl = __BuildControl__control140()
        Dim slnoField As HtmlInputHidden
        Dim rowCells As DataBoundLiteralControl
        Dim advanceBox As HtmlInputText
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(rowStart)
        slnoField = __BuildControl__control141()
        parser.AddParsedSubObject(slnoField)
        rowCells = __BuildControl__control142()
        parser.AddParsedSubObject(rowCells)
        advanceBox = __BuildControl__control143()
        parser.AddParsedSubObject(advanceBox)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                    "))
    End Sub

    ''' <summary>
    ''' Total-advance display box, starting at "0.00". Browsers do not post disabled inputs, so this
    ''' box shows a value but sends nothing back.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControl__control145() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txttotaladvance"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtDecimal")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right;width: 85%")
        ctrl.Value = "0.00"
        ctrl.Disabled = True
        Return ctrl
    End Function

    ''' <summary>
    ''' Footer template of grdAdvance: a static block from resources, then the total box, then
    ''' markup closing the row and the table. The closing table tag here pairs with markup opened
    ''' outside this template, so the header and footer must be edited together.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Sub __BuildControl__control144(ByVal __ctrl As Control)
        Dim totalBox As HtmlInputText
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(248841, 501, True))
        totalBox = __BuildControl__control145()
        parser.AddParsedSubObject(totalBox)
        parser.AddParsedSubObject(New LiteralControl("                                      " & vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                        </table>" & vbCrLf & "                                    "))
    End Sub

    ''' <summary>
    ''' Repeater for the advance list. The header and footer templates are instantiated once each
    ''' and the item template once per bound row, all when the repeater is data-bound. Because the
    ''' items come from templates, their controls are not page fields; they are reached through each
    ''' RepeaterItem.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Function __BuildControlgrdAdvance() As Repeater
        Dim ctrl As Repeater = New Repeater()
        grdAdvance = ctrl
        ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control138))
        ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control139))
        ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control144))
        ctrl.ID = "grdAdvance"
        Return ctrl
    End Function
End Class
End Namespace
