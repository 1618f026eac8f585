' Builds the server-side controls for a billing page's patient-data panel and its amount labels.
' Each builder method creates one control, stores it in the matching page field so other page code
' can reach it, sets its ID and starting state, and returns it. __BuildControlPatientDataDiv calls
' the per-control builders in markup order and adds each result to one div, with literal HTML
' fragments between them, so the order of its AddParsedSubObject calls is the render order. The
' hidden inputs carry values between browser and server across post-backs, keyed by their IDs, and
' the seven amount labels each start out showing 0.00.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
Partial Public Class op_opbilling_aspx
    Inherits Global.OP_OPBilling

#Region "Controls Builder"

    ''' <summary>
    ''' Builds the cancellation marker label, which starts hidden and is placed in the last table
    ''' row by the div assembler. DebuggerNonUserCode, here and on every builder below, makes the
    ''' debugger step over the method by default.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblcancel() As Label
        Dim lblcancel As New Label
        Me.lblcancel = lblcancel
        ' The stylesheet skin is applied before the explicit properties below, so the text, bold
        ' font, red colour and visibility set here win over anything the theme's label skin sets.
        lblcancel.ApplyStyleSheetSkin(Me)
        lblcancel.ID = "lblcancel"
        lblcancel.Text = "Cancelled"
        lblcancel.Font.Bold = True
        lblcancel.ForeColor = Drawing.Color.Red
        ' A server control with Visible set to False renders no HTML at all, so client script
        ' cannot reveal it. Page code must set Visible to True on the server for the "Cancelled"
        ' text to appear.
        lblcancel.Visible = False
        Return lblcancel
    End Function

#End Region

    ''' <summary>
    ''' Creates the hidden input kept in hdnsccode. Like every hidden-input builder here, it assigns
    ''' the page field first so the same instance is used everywhere, and its ID becomes the form
    ''' field name its value posts back under.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnsccode() As HtmlInputHidden
        Dim hdnsccode As New HtmlInputHidden
        Me.hdnsccode = hdnsccode
        hdnsccode.ID = "hdnsccode"
        ' HtmlInputHidden already renders as a hidden input, so setting the type attribute through
        ' IAttributeAccessor only repeats that type explicitly in the attribute collection.
        CType(hdnsccode, IAttributeAccessor).SetAttribute("type", "hidden")
        Return hdnsccode
    End Function

    ''' <summary>
    ''' Same pattern for hdninsslno. No Value is set here, so after a post-back it holds whatever
    ''' the browser submitted for the field named "hdninsslno".
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdninsslno() As HtmlInputHidden
        Dim hdninsslno As New HtmlInputHidden
        Me.hdninsslno = hdninsslno
        hdninsslno.ID = "hdninsslno"
        CType(hdninsslno, IAttributeAccessor).SetAttribute("type", "hidden")
        Return hdninsslno
    End Function

    ''' <summary>
    ''' hdnvisitdate follows the same pattern with no starting value. Its content is always a
    ''' string, so any date it carries has to be parsed by the code that reads it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnvisitdate() As HtmlInputHidden
        Dim hdnvisitdate As New HtmlInputHidden
        Me.hdnvisitdate = hdnvisitdate
        hdnvisitdate.ID = "hdnvisitdate"
        CType(hdnvisitdate, IAttributeAccessor).SetAttribute("type", "hidden")
        Return hdnvisitdate
    End Function

    ''' <summary>
    ''' hdfrom sets the type attribute before the ID, the reverse of the builders above; the order
    ''' of those two assignments does not change the output. Its Value starts as an empty string on
    ''' the first render.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdfrom() As HtmlInputHidden
        Dim hdfrom As New HtmlInputHidden
        Me.hdfrom = hdfrom
        CType(hdfrom, IAttributeAccessor).SetAttribute("type", "hidden")
        hdfrom.ID = "hdfrom"
        hdfrom.Value = ""
        Return hdfrom
    End Function

    ''' <summary>
    ''' hdvisitslno starts empty on the first render, and a posted value replaces that during
    ''' post-back processing. An empty string on the server therefore means either a first render or
    ''' that the browser sent nothing for it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdvisitslno() As HtmlInputHidden
        Dim hdvisitslno As New HtmlInputHidden
        Me.hdvisitslno = hdvisitslno
        CType(hdvisitslno, IAttributeAccessor).SetAttribute("type", "hidden")
        hdvisitslno.ID = "hdvisitslno"
        hdvisitslno.Value = ""
        Return hdvisitslno
    End Function

    ''' <summary>
    ''' hdrpcslno uses the same construction: it starts empty and posts back under the ID
    ''' "hdrpcslno".
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdrpcslno() As HtmlInputHidden
        Dim hdrpcslno As New HtmlInputHidden
        Me.hdrpcslno = hdrpcslno
        CType(hdrpcslno, IAttributeAccessor).SetAttribute("type", "hidden")
        hdrpcslno.ID = "hdrpcslno"
        hdrpcslno.Value = ""
        Return hdrpcslno
    End Function

    ''' <summary>
    ''' hdnedit starts empty, so code that compares it with a flag value has to treat the empty
    ''' string as the not-set case.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnedit() As HtmlInputHidden
        Dim hdnedit As New HtmlInputHidden
        Me.hdnedit = hdnedit
        CType(hdnedit, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnedit.ID = "hdnedit"
        hdnedit.Value = ""
        Return hdnedit
    End Function

    ''' <summary>
    ''' hdnopcslno starts empty and posts back under its own ID, separately from hdnopno below.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnopcslno() As HtmlInputHidden
        Dim hdnopcslno As New HtmlInputHidden
        Me.hdnopcslno = hdnopcslno
        CType(hdnopcslno, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnopcslno.ID = "hdnopcslno"
        hdnopcslno.Value = ""
        Return hdnopcslno
    End Function

    ''' <summary>
    ''' hdnopno has the same construction and an empty starting value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnopno() As HtmlInputHidden
        Dim hdnopno As New HtmlInputHidden
        Me.hdnopno = hdnopno
        CType(hdnopno, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnopno.ID = "hdnopno"
        hdnopno.Value = ""
        Return hdnopno
    End Function

    ''' <summary>
    ''' hdnconsoleedit starts empty and keeps its own value, separate from hdnedit.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnconsoleedit() As HtmlInputHidden
        Dim hdnconsoleedit As New HtmlInputHidden
        Me.hdnconsoleedit = hdnconsoleedit
        CType(hdnconsoleedit, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnconsoleedit.ID = "hdnconsoleedit"
        hdnconsoleedit.Value = ""
        Return hdnconsoleedit
    End Function

    ''' <summary>
    ''' Same construction for hdnupdated.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnupdated() As HtmlInputHidden
        Dim hdnupdated As New HtmlInputHidden
        Me.hdnupdated = hdnupdated
        CType(hdnupdated, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnupdated.ID = "hdnupdated"
        ' hdnupdated is the only hidden field in this file that starts at "0" rather than empty.
        ' Code reading it can therefore expect a numeric string on the first render, before
        ' anything else writes to it.
        hdnupdated.Value = "0"
        Return hdnupdated
    End Function

    ''' <summary>
    ''' hdnopoutlet starts empty, with the same construction.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnopoutlet() As HtmlInputHidden
        Dim hdnopoutlet As New HtmlInputHidden
        Me.hdnopoutlet = hdnopoutlet
        CType(hdnopoutlet, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnopoutlet.ID = "hdnopoutlet"
        hdnopoutlet.Value = ""
        Return hdnopoutlet
    End Function

    ''' <summary>
    ''' hdnrpccancel starts empty, with the same construction.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnrpccancel() As HtmlInputHidden
        Dim hdnrpccancel As New HtmlInputHidden
        Me.hdnrpccancel = hdnrpccancel
        CType(hdnrpccancel, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnrpccancel.ID = "hdnrpccancel"
        hdnrpccancel.Value = ""
        Return hdnrpccancel
    End Function

    ''' <summary>
    ''' From here through hdnTaxRqd, every hidden-input builder except the one for hdnopccashcollect
    ''' sets no Value. Their first-render value is the control's default, not an explicit empty
    ''' string.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnapcbefore() As HtmlInputHidden
        Dim hdnapcbefore As New HtmlInputHidden
        Me.hdnapcbefore = hdnapcbefore
        CType(hdnapcbefore, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnapcbefore.ID = "hdnapcbefore"
        Return hdnapcbefore
    End Function

    ''' <summary>
    ''' hdnreason has the same construction and no starting value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnreason() As HtmlInputHidden
        Dim hdnreason As New HtmlInputHidden
        Me.hdnreason = hdnreason
        CType(hdnreason, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnreason.ID = "hdnreason"
        Return hdnreason
    End Function

    ''' <summary>
    ''' hdnauthcode has the same construction and no starting value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnauthcode() As HtmlInputHidden
        Dim hdnauthcode As New HtmlInputHidden
        Me.hdnauthcode = hdnauthcode
        CType(hdnauthcode, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnauthcode.ID = "hdnauthcode"
        Return hdnauthcode
    End Function

    ''' <summary>
    ''' hdndayclose has the same construction and no starting value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdndayclose() As HtmlInputHidden
        Dim hdndayclose As New HtmlInputHidden
        Me.hdndayclose = hdndayclose
        CType(hdndayclose, IAttributeAccessor).SetAttribute("type", "hidden")
        hdndayclose.ID = "hdndayclose"
        Return hdndayclose
    End Function

    ''' <summary>
    ''' hfDiscountEditable has the same construction and no starting value. Code that treats it as a
    ''' flag gets only what the server or browser last wrote into it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhfDiscountEditable() As HtmlInputHidden
        Dim hfDiscountEditable As New HtmlInputHidden
        Me.hfDiscountEditable = hfDiscountEditable
        CType(hfDiscountEditable, IAttributeAccessor).SetAttribute("type", "hidden")
        hfDiscountEditable.ID = "hfDiscountEditable"
        Return hfDiscountEditable
    End Function

    ''' <summary>
    ''' hidFromMethod has the same construction and no starting value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidFromMethod() As HtmlInputHidden
        Dim hidFromMethod As New HtmlInputHidden
        Me.hidFromMethod = hidFromMethod
        CType(hidFromMethod, IAttributeAccessor).SetAttribute("type", "hidden")
        hidFromMethod.ID = "hidFromMethod"
        Return hidFromMethod
    End Function

    ''' <summary>
    ''' hidVisit has the same construction and no starting value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidVisit() As HtmlInputHidden
        Dim hidVisit As New HtmlInputHidden
        Me.hidVisit = hidVisit
        CType(hidVisit, IAttributeAccessor).SetAttribute("type", "hidden")
        hidVisit.ID = "hidVisit"
        Return hidVisit
    End Function

    ''' <summary>
    ''' hidActcredit has the same construction and no starting value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidActcredit() As HtmlInputHidden
        Dim hidActcredit As New HtmlInputHidden
        Me.hidActcredit = hidActcredit
        CType(hidActcredit, IAttributeAccessor).SetAttribute("type", "hidden")
        hidActcredit.ID = "hidActcredit"
        Return hidActcredit
    End Function

    ''' <summary>
    ''' The local variable is spelled hdnopcashcollect, but the page field and the ID are both
    ''' hdnopccashcollect. The ID is what the browser posts under, so any client or server lookup by
    ''' name must use the ID's spelling.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnopccashcollect() As HtmlInputHidden
        Dim hdnopcashcollect As New HtmlInputHidden
        Me.hdnopccashcollect = hdnopcashcollect
        hdnopcashcollect.ID = "hdnopccashcollect"
        CType(hdnopcashcollect, IAttributeAccessor).SetAttribute("type", "hidden")
        ' This is the one hidden field after hdnrpccancel that gets an explicit empty starting
        ' value.
        hdnopcashcollect.Value = ""
        Return hdnopcashcollect
    End Function

    ''' <summary>
    ''' hdnTaxonNet has the same construction and no starting value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnTaxonNet() As HtmlInputHidden
        Dim hdnTaxonNet As New HtmlInputHidden
        Me.hdnTaxonNet = hdnTaxonNet
        CType(hdnTaxonNet, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnTaxonNet.ID = "hdnTaxonNet"
        Return hdnTaxonNet
    End Function

    ''' <summary>
    ''' hdnOrgTaxonNet sits beside hdnTaxonNet with the same construction. They render as two
    ''' separate form fields, so each posts back its own value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnOrgTaxonNet() As HtmlInputHidden
        Dim hdnOrgTaxonNet As New HtmlInputHidden
        Me.hdnOrgTaxonNet = hdnOrgTaxonNet
        CType(hdnOrgTaxonNet, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnOrgTaxonNet.ID = "hdnOrgTaxonNet"
        Return hdnOrgTaxonNet
    End Function

    ''' <summary>
    ''' hdnTaxMode has the same construction and no starting value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnTaxMode() As HtmlInputHidden
        Dim hdnTaxMode As New HtmlInputHidden
        Me.hdnTaxMode = hdnTaxMode
        CType(hdnTaxMode, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnTaxMode.ID = "hdnTaxMode"
        Return hdnTaxMode
    End Function

    ''' <summary>
    ''' hdnUserShift has the same construction and no starting value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnUserShift() As HtmlInputHidden
        Dim hdnUserShift As New HtmlInputHidden
        Me.hdnUserShift = hdnUserShift
        CType(hdnUserShift, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnUserShift.ID = "hdnUserShift"
        Return hdnUserShift
    End Function

    ''' <summary>
    ''' hdnTaxRqd is the last hidden input the div assembler adds.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnTaxRqd() As HtmlInputHidden
        Dim hdnTaxRqd As New HtmlInputHidden
        Me.hdnTaxRqd = hdnTaxRqd
        CType(hdnTaxRqd, IAttributeAccessor).SetAttribute("type", "hidden")
        hdnTaxRqd.ID = "hdnTaxRqd"
        Return hdnTaxRqd
    End Function

    ''' <summary>
    ''' Assembles the patient-data div: it opens with resource-held markup, then the text boxes and
    ''' their hidden companions inside a table, then the cancel label, then all the hidden inputs
    ''' after the table. Each child is built by its own builder and appended in render order.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlPatientDataDiv() As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim PatientDataDiv As New System.Web.UI.HtmlControls.HtmlGenericControl("div")
        Me.PatientDataDiv = PatientDataDiv
        PatientDataDiv.TemplateControl = Me
        PatientDataDiv.ID = "PatientDataDiv"
        ' The class attribute is written straight into the div's attribute collection, so it
        ' renders as class="LGBorder" on the div tag.
        CType(PatientDataDiv, IAttributeAccessor).SetAttribute("class", "LGBorder")

        ' These locals only hold each built control long enough to add it to the div. The page
        ' fields assigned inside each builder are what the rest of the page uses.
        Dim txtSalutation As HtmlInputText
        Dim hidDefTaxPerc, hidDefTaxSplitPerc, hidTotalTaxCash, hidTotalTaxCredit As HtmlInputHidden
        Dim txtCustomer As HtmlInputText
        Dim hidCustCode As HtmlInputHidden
        Dim lblinsurance As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim lblcancel As Label
        Dim hdnsccode, hdninsslno, hdsalutation, hdnvisitdate, hdfrom, hdvisitslno, hdrpcslno, _
            hdnedit, hdnopcslno, hdnopno, hdnconsoleedit, hdnupdated, hdnopoutlet As HtmlInputHidden
        Dim txtPatientName As HtmlInputText
        Dim hdnrpccancel, hdnapcbefore, hdnreason, hdnauthcode, hdndayclose, hfDiscountEditable, _
            hidFromMethod, hidVisit, hidActcredit, hdnopcashcollect As HtmlInputHidden
        Dim txtPatientType As HtmlInputText
        Dim hdnTaxonNet, hdnOrgTaxonNet, hdnTaxMode, _
            hdnUserShift, hdnTaxRqd, hidPatientType As HtmlInputHidden
        Dim txtDoctor As HtmlInputText
        Dim HidDocCode, hidDefTaxCode, hidDefTaxDesc As HtmlInputHidden
        ' Adding through IParserAccessor appends children in call order, and that order is exactly
        ' how the div's content renders.
        Dim parser As IParserAccessor = PatientDataDiv

        ' The first child is literal markup taken from the page's resource block rather than an
        ' inline string; it holds the HTML that comes before the salutation box.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(234341, 320, True))
        txtSalutation = Me.__BuildControltxtSalutation()
        parser.AddParsedSubObject(txtSalutation)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        ' The local is named hdsalutation, but it is filled by the hidSalutation builder.
        hdsalutation = Me.__BuildControlhidSalutation()
        parser.AddParsedSubObject(hdsalutation)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        txtPatientName = Me.__BuildControltxtPatientName()
        parser.AddParsedSubObject(txtPatientName)
        ' Literal fragments between controls hold the table cells and caption text around each
        ' input. Their closing tags pair with markup emitted earlier in this div, so moving a
        ' control or a literal would break the table structure.
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                <td style=""width: 7%"">Patient Type</td>" & vbCrLf & "                                <td style=""width: 20%"">" & vbCrLf & "                                    "))
        txtPatientType = Me.__BuildControltxtPatientType()
        parser.AddParsedSubObject(txtPatientType)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        hidPatientType = Me.__BuildControlhidPatientType()
        parser.AddParsedSubObject(hidPatientType)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                <td style=""width: 5%"">Doctor</td>" & vbCrLf & "                                <td style=""width: 20%"">" & vbCrLf & "                                    "))
        txtDoctor = Me.__BuildControltxtDoctor()
        parser.AddParsedSubObject(txtDoctor)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        HidDocCode = Me.__BuildControlHidDocCode()
        parser.AddParsedSubObject(HidDocCode)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                                    "))
        ' The default tax hidden fields (code, description, percentage, split percentage) and the
        ' cash and credit tax totals sit in the same cell as the doctor fields, after HidDocCode.
        hidDefTaxCode = Me.__BuildControlhidDefTaxCode()
        parser.AddParsedSubObject(hidDefTaxCode)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        hidDefTaxDesc = Me.__BuildControlhidDefTaxDesc()
        parser.AddParsedSubObject(hidDefTaxDesc)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        hidDefTaxPerc = Me.__BuildControlhidDefTaxPerc()
        parser.AddParsedSubObject(hidDefTaxPerc)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        hidDefTaxSplitPerc = Me.__BuildControlhidDefTaxSplitPerc()
        parser.AddParsedSubObject(hidDefTaxSplitPerc)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                                    "))
        hidTotalTaxCash = Me.__BuildControlhidTotalTaxCash()
        parser.AddParsedSubObject(hidTotalTaxCash)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        hidTotalTaxCredit = Me.__BuildControlhidTotalTaxCredit()
        parser.AddParsedSubObject(hidTotalTaxCredit)
        ' This fragment closes the first row and opens the Customer row, so txtCustomer and
        ' hidCustCode render in the second row's second cell.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                            <tr>" & vbCrLf & "                                <td>Customer</td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        txtCustomer = Me.__BuildControltxtCustomer()
        parser.AddParsedSubObject(txtCustomer)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        hidCustCode = Me.__BuildControlhidCustCode()
        parser.AddParsedSubObject(hidCustCode)
        ' The following cell spans four columns and holds the insurance element and the cancel
        ' label next to each other.
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                <td colspan=""4"">" & vbCrLf & "                                    "))
        lblinsurance = Me.__BuildControllblinsurance()
        parser.AddParsedSubObject(lblinsurance)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        lblcancel = Me.__BuildControllblcancel()
        parser.AddParsedSubObject(lblcancel)
        ' This fragment closes the table. All the hidden inputs added after it render inside the
        ' div but outside the table, so they take up no table layout.
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                            </tr>" & vbCrLf & "                        </table>" & vbCrLf & vbCrLf & vbCrLf & "                        "))
        hdnsccode = Me.__BuildControlhdnsccode()
        parser.AddParsedSubObject(hdnsccode)
        ' Literals between the hidden inputs contain only line breaks and spaces; they shape the
        ' HTML source but add nothing visible.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdninsslno = Me.__BuildControlhdninsslno()
        parser.AddParsedSubObject(hdninsslno)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnvisitdate = Me.__BuildControlhdnvisitdate()
        parser.AddParsedSubObject(hdnvisitdate)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdfrom = Me.__BuildControlhdfrom()
        parser.AddParsedSubObject(hdfrom)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdvisitslno = Me.__BuildControlhdvisitslno()
        parser.AddParsedSubObject(hdvisitslno)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdrpcslno = Me.__BuildControlhdrpcslno()
        parser.AddParsedSubObject(hdrpcslno)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnedit = Me.__BuildControlhdnedit()
        parser.AddParsedSubObject(hdnedit)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnopcslno = Me.__BuildControlhdnopcslno()
        parser.AddParsedSubObject(hdnopcslno)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnopno = Me.__BuildControlhdnopno()
        parser.AddParsedSubObject(hdnopno)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnconsoleedit = Me.__BuildControlhdnconsoleedit()
        parser.AddParsedSubObject(hdnconsoleedit)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnupdated = Me.__BuildControlhdnupdated()
        parser.AddParsedSubObject(hdnupdated)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnopoutlet = Me.__BuildControlhdnopoutlet()
        parser.AddParsedSubObject(hdnopoutlet)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnrpccancel = Me.__BuildControlhdnrpccancel()
        parser.AddParsedSubObject(hdnrpccancel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnapcbefore = Me.__BuildControlhdnapcbefore()
        parser.AddParsedSubObject(hdnapcbefore)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnreason = Me.__BuildControlhdnreason()
        parser.AddParsedSubObject(hdnreason)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnauthcode = Me.__BuildControlhdnauthcode()
        parser.AddParsedSubObject(hdnauthcode)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdndayclose = Me.__BuildControlhdndayclose()
        parser.AddParsedSubObject(hdndayclose)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hfDiscountEditable = Me.__BuildControlhfDiscountEditable()
        parser.AddParsedSubObject(hfDiscountEditable)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hidFromMethod = Me.__BuildControlhidFromMethod()
        parser.AddParsedSubObject(hidFromMethod)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hidVisit = Me.__BuildControlhidVisit()
        parser.AddParsedSubObject(hidVisit)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hidActcredit = Me.__BuildControlhidActcredit()
        parser.AddParsedSubObject(hidActcredit)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnopcashcollect = Me.__BuildControlhdnopccashcollect()
        parser.AddParsedSubObject(hdnopcashcollect)
        ' The extra blank lines in this literal and the one after hdnUserShift are whitespace only
        ' and do not separate the tax-related hidden fields into any group in the rendered form.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                     " & vbCrLf & "                        " & vbCrLf & "                        "))

        hdnTaxonNet = Me.__BuildControlhdnTaxonNet()
        parser.AddParsedSubObject(hdnTaxonNet)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnOrgTaxonNet = Me.__BuildControlhdnOrgTaxonNet()
        parser.AddParsedSubObject(hdnOrgTaxonNet)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnTaxMode = Me.__BuildControlhdnTaxMode()
        parser.AddParsedSubObject(hdnTaxMode)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        hdnUserShift = Me.__BuildControlhdnUserShift()
        parser.AddParsedSubObject(hdnUserShift)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        " & vbCrLf & vbCrLf & "                        " & vbCrLf & "                        "))
        hdnTaxRqd = Me.__BuildControlhdnTaxRqd()
        parser.AddParsedSubObject(hdnTaxRqd)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        " & vbCrLf & "                    "))

        ' The finished div is returned with all its children in place; its caller adds it to the
        ' parent control tree.
        Return PatientDataDiv
    End Function

#Region "Controls Builder"

    ''' <summary>
    ''' Builds the gross amount display as an HTML label element, not a WebControls Label, and
    ''' assigns it to lblGross.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblGross() As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim lblGross As New System.Web.UI.HtmlControls.HtmlGenericControl("label")
        Me.lblGross = lblGross
        lblGross.TemplateControl = Me
        lblGross.ID = "lblGross"
        ' Both class names are written into one attribute, so the element picks up the styles for
        ' BBValue and lblAmount.
        CType(lblGross, IAttributeAccessor).SetAttribute("class", "BBValue lblAmount")
        Dim parser As IParserAccessor = lblGross
        ' The leading line break and spaces collapse in the browser, so the label shows 0.00.
        ' Reading InnerText on the server returns that text with the whitespace included, so trim
        ' it before parsing as a number. Setting InnerText or InnerHtml replaces this child.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        0.00"))
        Return lblGross
    End Function

#End Region

#Region "Controls Builder"

    ''' <summary>
    ''' Builds the discount label the same way as lblGross, with the same classes and the same
    ''' whitespace-padded 0.00 starting text.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblDiscount() As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim lblDiscount As New System.Web.UI.HtmlControls.HtmlGenericControl("label")
        Me.lblDiscount = lblDiscount
        lblDiscount.TemplateControl = Me
        lblDiscount.ID = "lblDiscount"
        CType(lblDiscount, IAttributeAccessor).SetAttribute("class", "BBValue lblAmount")
        Dim parser As IParserAccessor = lblDiscount
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        0.00"))
        Return lblDiscount
    End Function

#End Region

#Region "Controls Builder"

    ''' <summary>
    ''' Builds the net amount label the same way, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblNet() As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim lblNet As New System.Web.UI.HtmlControls.HtmlGenericControl("label")
        Me.lblNet = lblNet
        lblNet.TemplateControl = Me
        lblNet.ID = "lblNet"
        CType(lblNet, IAttributeAccessor).SetAttribute("class", "BBValue lblAmount")
        Dim parser As IParserAccessor = lblNet
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        0.00"))
        Return lblNet
    End Function

#End Region

#Region "Controls Builder"

    ''' <summary>
    ''' Builds the tax amount label the same way, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblTax() As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim lblTax As New System.Web.UI.HtmlControls.HtmlGenericControl("label")
        Me.lblTax = lblTax
        lblTax.TemplateControl = Me
        lblTax.ID = "lblTax"
        CType(lblTax, IAttributeAccessor).SetAttribute("class", "BBValue lblAmount")
        Dim parser As IParserAccessor = lblTax
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        0.00"))
        Return lblTax
    End Function

#End Region

#Region "Controls Builder"

    ''' <summary>
    ''' Builds the non-insured amount label the same way, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblNonInsured() As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim lblNonInsured As New System.Web.UI.HtmlControls.HtmlGenericControl("label")
        Me.lblNonInsured = lblNonInsured
        lblNonInsured.TemplateControl = Me
        lblNonInsured.ID = "lblNonInsured"
        CType(lblNonInsured, IAttributeAccessor).SetAttribute("class", "BBValue lblAmount")
        Dim parser As IParserAccessor = lblNonInsured
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        0.00"))
        Return lblNonInsured
    End Function

#End Region

#Region "Controls Builder"

    ''' <summary>
    ''' Builds the co-payment amount label the same way, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblCoPayment() As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim lblCoPayment As New System.Web.UI.HtmlControls.HtmlGenericControl("label")
        Me.lblCoPayment = lblCoPayment
        lblCoPayment.TemplateControl = Me
        lblCoPayment.ID = "lblCoPayment"
        CType(lblCoPayment, IAttributeAccessor).SetAttribute("class", "BBValue lblAmount")
        Dim parser As IParserAccessor = lblCoPayment
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        0.00"))
        Return lblCoPayment
    End Function

#End Region

#Region "Controls Builder"

    ''' <summary>
    ''' Builds the lblDuduct amount label the same way, starting at 0.00. It is the last of the
    ''' seven amount labels, and all of them share the BBValue and lblAmount classes.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblDuduct() As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim lblDuduct As New System.Web.UI.HtmlControls.HtmlGenericControl("label")
        Me.lblDuduct = lblDuduct
        lblDuduct.TemplateControl = Me
        lblDuduct.ID = "lblDuduct"
        CType(lblDuduct, IAttributeAccessor).SetAttribute("class", "BBValue lblAmount")
        Dim parser As IParserAccessor = lblDuduct
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        0.00"))
        Return lblDuduct
    End Function

#End Region

End Class
End Namespace
