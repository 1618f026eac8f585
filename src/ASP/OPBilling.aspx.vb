' Builds the server-side control tree and head markup for an outpatient billing page, on top of
' the OP_OPBilling base class that owns the event handlers. The constructor reads the page's
' shared string resource and file dependencies once, and later instances reuse them. Each builder
' method creates one control, stores it in the matching page field, and sets its ID, attributes
' and handlers. The head builder adds its children in a fixed order, and its render delegate
' relies on that order. The delegate writes those children with slices of the resource text, and
' fills in dates, session and request values as it goes.
Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Partial Public Class op_opbilling_aspx
    Inherits Global.OP_OPBilling

    ''' <summary>
    ''' Shared by every instance in the application domain. Once the first constructor sets it,
    ''' later constructors skip reading the resource and dependency list.
    ''' </summary>
    Private Shared __initialized As Boolean

    <DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        ' Set before the first-time block so that the resource lookup and dependency wrapping
        ' resolve against this page's virtual path.
        Me.AppRelativeVirtualPath = "~/OP/OPBilling.aspx"
        If Not __initialized Then
            ' The byte resource read here is what WriteUTF8ResourceString slices in __RenderHead1.
            ' Its offsets and lengths only match the resource read for this page.
            __stringResource = Me.ReadStringResource()
            Dim dependencies() As String
            ' ReDim with upper bound 1 gives two slots, one for the markup file and one for its
            ' code file.
            ReDim dependencies(1)
            dependencies(0) = "~/OP/OPBilling.aspx"
            dependencies(1) = "~/OP/OPBilling.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' Set on every instance, not only the first. The value is in seconds, so a request on this
        ' page is allowed to run for a very long time.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False turns off name-based wiring of page events such as Page_Load. Handlers take
    ''' effect only where they are attached explicitly, as the AddHandler lines in the builders do.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Produces the Content-Type meta element. It becomes child 0 of the head, which __RenderHead1
    ''' renders first.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control2() As HtmlMeta
        Dim ctrl As New HtmlMeta()
        CType(ctrl, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
        ctrl.Content = "text/html; charset=utf-8"
        Return ctrl
    End Function

    ''' <summary>
    ''' The title text is added as a literal child, so it renders inside the title element as child
    ''' 1 of the head.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control3() As HtmlTitle
        Dim ctrl As New HtmlTitle()
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(New LiteralControl("Ellíder :: Billing - Easy Billing Hosptial Management System"))
        Return ctrl
    End Function

    ''' <summary>
    ''' Each of the four link builders returns a stylesheet link. They become head children 2 to 5,
    ''' in the order __BuildControlHead1 calls them.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control4() As HtmlLink
        Dim ctrl As New HtmlLink()
        ctrl.Href = "../css/EMRStyle.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control5() As HtmlLink
        Dim ctrl As New HtmlLink()
        ctrl.Href = "../css/EMRPatientRecord.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control6() As HtmlLink
        Dim ctrl As New HtmlLink()
        ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control7() As HtmlLink
        Dim ctrl As New HtmlLink()
        ctrl.Href = "../CSS/jquery-DT-pagination.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctrl
    End Function

    ''' <summary>
    ''' Builds the head, assigns it to Head1 and attaches the six children. Their order is a rule,
    ''' because __RenderHead1 reaches them by index. Moving or inserting an AddParsedSubObject call
    ''' would render the wrong element at each position.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlHead1() As HtmlHead
        Dim ctrl As New HtmlHead("head")
        Me.Head1 = ctrl
        ctrl.ID = "Head1"
        Dim metaCtrl As HtmlMeta = Me.__BuildControl__control2()
        Dim titleCtrl As HtmlTitle
        Dim styleLink, recordStyleLink, jqueryUiLink, paginationLink As HtmlLink
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(metaCtrl)
        titleCtrl = Me.__BuildControl__control3()
        parser.AddParsedSubObject(titleCtrl)
        styleLink = Me.__BuildControl__control4()
        parser.AddParsedSubObject(styleLink)
        recordStyleLink = Me.__BuildControl__control5()
        parser.AddParsedSubObject(recordStyleLink)
        jqueryUiLink = Me.__BuildControl__control6()
        parser.AddParsedSubObject(jqueryUiLink)
        paginationLink = Me.__BuildControl__control7()
        parser.AddParsedSubObject(paginationLink)
        ' With a render delegate set, the head no longer renders its children by default. Only
        ' what __RenderHead1 writes appears in the output.
        ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderHead1))
        Return ctrl
    End Function

    ''' <summary>
    ''' Writes the head by interleaving children and resource slices with live values. Each slice
    ''' starts where the previous one ended. For example, 0+349 gives 349, 349+372 gives 721, and
    ''' 721+10737 gives 11458. That chain ends at 21226+213115, which is 234341. Changing one length
    ''' without shifting every later offset would cut the text at the wrong place.
    ''' </summary>
    Private Sub __RenderHead1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' Index 0 is the meta element, and indices 1 to 5 are the title and the four stylesheet
        ' links.
        parameterContainer.Controls(0).RenderControl(__w)
        parameterContainer.Controls(1).RenderControl(__w)
        parameterContainer.Controls(2).RenderControl(__w)
        parameterContainer.Controls(3).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 0, 349, True)
        parameterContainer.Controls(4).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 349, 372, True)
        parameterContainer.Controls(5).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 721, 10737, True)
        ' Inserts the id that setsearchvalueBtn will render with, so the surrounding script text
        ' refers to the element the server actually outputs.
        __w.Write(Me.setsearchvalueBtn.ClientID)
        Me.WriteUTF8ResourceString(__w, 11458, 328, True)
        ' Writes the date ten days before the server's current time as day/month/year with
        ' invariant digits. If today were the 20th of a month, this would give the 10th of that
        ' month.
        __w.Write(DateTime.Now.AddDays(-10.0).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))
        ' The leading "');" closes the JavaScript string that the previous slice left open. The
        ' rest starts setting the txttdate element to today's date, which the next line writes in
        ' the same format.
        __w.Write("');" & vbCrLf & "                    $('#txttdate').val('")
        __w.Write(DateTime.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))
        Me.WriteUTF8ResourceString(__w, 11786, 317, True)
        ' Session("HoCode") is written as is into the script text, here and in the four similar
        ' spots below. A missing session value writes nothing.
        __w.Write(Session("HoCode"))
        Me.WriteUTF8ResourceString(__w, 12103, 3315, True)
        ' Request searches the query string, form, cookies and server variables for SelDoctors.
        ' JavaScriptStringEncode escapes quotes and control characters for use inside a script
        ' string, and a missing value becomes an empty string.
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("SelDoctors")))
        Me.WriteUTF8ResourceString(__w, 15418, 760, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("SelDoctors")))
        Me.WriteUTF8ResourceString(__w, 16178, 2887, True)
        __w.Write(Session("HoCode"))
        Me.WriteUTF8ResourceString(__w, 19065, 369, True)
        __w.Write(Session("HoCode"))
        Me.WriteUTF8ResourceString(__w, 19434, 1067, True)
        __w.Write(Session("HoCode"))
        Me.WriteUTF8ResourceString(__w, 20501, 322, True)
        __w.Write(Session("HoCode"))
        Me.WriteUTF8ResourceString(__w, 20823, 403, True)
        __w.Write(Session("HoCode"))
        ' This last and largest slice ends at offset 234341, which finishes the head text after
        ' the final HoCode value.
        Me.WriteUTF8ResourceString(__w, 21226, 213115, True)
    End Sub

    ''' <summary>
    ''' Creates ScriptManager1, which the page needs before UpdateProgress and other AJAX controls
    ''' can work.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlScriptManager1() As ScriptManager
        Dim ctrl As New ScriptManager()
        Me.ScriptManager1 = ctrl
        ctrl.ID = "ScriptManager1"
        Return ctrl
    End Function

    ''' <summary>
    ''' Fills the progress template with a fixed status block. It runs once for each time the
    ''' template is instantiated into a container.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control8(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""divLoadStatus"" style=""top: 4px"">" & vbCrLf & "                    Working...Please Wait..." & vbCrLf & "                </div>" & vbCrLf & "            "))
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlupdateProgress1() As UpdateProgress
        Dim ctrl As New UpdateProgress()
        Me.updateProgress1 = ctrl
        ' The template is compiled from __BuildControl__control8, so each instantiation adds a new
        ' literal to the container it receives.
        ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control8))
        ctrl.ID = "updateProgress1"
        Return ctrl
    End Function

    ''' <summary>
    ''' This builder and the ones after it create hidden inputs. Each is stored in its page field,
    ''' so the base class can read or set its Value across postbacks.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlhdnTaxRt() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hdnTaxRt = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnTaxRt"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidPtId() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidPtId = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidPtId"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidrpcslno() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidrpcslno = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidrpcslno"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidDecimal() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidDecimal = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidDecimal"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidRateedit() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidRateedit = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidRateedit"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidSettlement() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidSettlement = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidSettlement"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidBilldate() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidBilldate = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidBilldate"
        Return ctrl
    End Function

    ''' <summary>
    ''' This button is hidden with display: none, so it can only be clicked from script. Its click
    ''' posts back and runs setsearchvalueBtn_Click in the base class, and its ClientID is what
    ''' __RenderHead1 writes into the head.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlsetsearchvalueBtn() As Button
        Dim ctrl As New Button()
        Me.setsearchvalueBtn = ctrl
        ctrl.TemplateControl = Me
        ' The theme skin is applied before the ID and other properties are set, so values set here
        ' override skin values.
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "setsearchvalueBtn"
        AddHandler ctrl.Click, AddressOf Me.setsearchvalueBtn_Click
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "display: none")
        Return ctrl
    End Function

    ''' <summary>
    ''' Hidden like setsearchvalueBtn, but this builder attaches no Click handler.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlbtnItemadd() As Button
        Dim ctrl As New Button()
        Me.btnItemadd = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "btnItemadd"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "display: none")
        Return ctrl
    End Function

    ''' <summary>
    ''' Builds the bill dropdown. AutoPostBack submits the form as soon as the selection changes,
    ''' and the server then raises SelectedIndexChanged into ddlBill_SelectedIndexChanged.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlddlBill() As DropDownList
        Dim ctrl As New DropDownList()
        Me.ddlBill = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ddlBill"
        CType(ctrl, IAttributeAccessor).SetAttribute("name", "ddlBill")
        ctrl.CssClass = "chooseCombo todisable Mandatory"
        CType(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 150px; margin-right: 5%;")
        ctrl.AutoPostBack = True
        AddHandler ctrl.SelectedIndexChanged, AddressOf Me.ddlBill_SelectedIndexChanged
        Return ctrl
    End Function

    ''' <summary>
    ''' This label starts with the literal text OP, which stays unless code elsewhere replaces its
    ''' contents.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControllblBillMode() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        Me.lblBillMode = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "lblBillMode"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 1%;")
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        OP"))
        Return ctrl
    End Function

    ''' <summary>
    ''' Patient ID entry box. MaxLength renders as a maxlength attribute, which limits what the
    ''' browser lets a user type to 10 characters.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtPatientID() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        Me.txtPatientID = ctrl
        ctrl.TemplateControl = Me
        ctrl.Name = "txtPatientID"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtPatientID"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 120px; margin-right: 5%; margin-left: 1%;")
        CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "todisable Mandatory")
        ctrl.MaxLength = 10
        ' An empty value still renders the bare autofocus attribute, which is all the browser
        ' checks for.
        CType(ctrl, IAttributeAccessor).SetAttribute("autofocus", "")
        Return ctrl
    End Function

    ''' <summary>
    ''' An invisible plain button. Because a ServerClick handler is attached, clicking it posts back
    ''' and runs btnPatientSearch_ServerClick, even though its type is button rather than submit.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlbtnPatientSearch() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        Me.btnPatientSearch = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "btnPatientSearch"
        AddHandler ctrl.ServerClick, AddressOf Me.btnPatientSearch_ServerClick
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.Value = "button"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhdptno() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hdptno = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdptno"
        Return ctrl
    End Function

    ''' <summary>
    ''' Starts with a fixed literal number as its content, which shows until code elsewhere replaces
    ''' the label's children or text.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControllblBillNo() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        Me.lblBillNo = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "lblBillNo"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "HighlightValue")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-right: 5%; text-align: left")
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        000165" & vbCrLf & "                    "))
        Return ctrl
    End Function

    ''' <summary>
    ''' The date label also starts with fixed literal text rather than the current date.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControllblBillDate() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        Me.lblBillDate = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "lblBillDate"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "HValue")
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        22/1/2015"))
        Return ctrl
    End Function

    ''' <summary>
    ''' This builder and several that follow create inputs with Disabled set. Browsers leave
    ''' disabled inputs out of a form post, so their typed values never reach the server on
    ''' postback.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtSalutation() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        Me.txtSalutation = ctrl
        ctrl.Name = "txtSalutation"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtSalutation"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%;")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory todisable")
        CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        ctrl.Disabled = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidSalutation() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidSalutation = ctrl
        ctrl.ID = "hidSalutation"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtPatientName() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        Me.txtPatientName = ctrl
        ctrl.Name = "txtPatientName"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtPatientName"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 70%;")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory todisable")
        CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        ctrl.Disabled = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtPatientType() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        Me.txtPatientType = ctrl
        ctrl.Name = "txtPatientType"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtPatientType"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 80%;")
        CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "todisable Mandatory")
        ctrl.Disabled = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidPatientType() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidPatientType = ctrl
        ctrl.ID = "hidPatientType"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    ''' <summary>
    ''' Unlike the neighbouring patient fields, the doctor box is not disabled, so its value is
    ''' posted.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtDoctor() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        Me.txtDoctor = ctrl
        ctrl.Name = "txtDoctor"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtDoctor"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 80%;")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory todisable")
        CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlHidDocCode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.HidDocCode = ctrl
        ctrl.ID = "HidDocCode"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    ''' <summary>
    ''' This hidden field and the ones after it each carry a single value, read or written through
    ''' their page fields.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidDefTaxCode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidDefTaxCode = ctrl
        ctrl.ID = "hidDefTaxCode"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidDefTaxDesc() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidDefTaxDesc = ctrl
        ctrl.ID = "hidDefTaxDesc"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidDefTaxPerc() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidDefTaxPerc = ctrl
        ctrl.ID = "hidDefTaxPerc"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidDefTaxSplitPerc() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidDefTaxSplitPerc = ctrl
        ctrl.ID = "hidDefTaxSplitPerc"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidTotalTaxCash() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidTotalTaxCash = ctrl
        ctrl.ID = "hidTotalTaxCash"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidTotalTaxCredit() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidTotalTaxCredit = ctrl
        ctrl.ID = "hidTotalTaxCredit"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    ''' <summary>
    ''' The customer box is disabled, so its text is not posted. The hidCustCode hidden field built
    ''' next is posted normally.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtCustomer() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        Me.txtCustomer = ctrl
        ctrl.Name = "txtCustomer"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtCustomer"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 94%;")
        CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        ctrl.Disabled = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidCustCode() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        Me.hidCustCode = ctrl
        ctrl.ID = "hidCustCode"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return ctrl
    End Function

    ''' <summary>
    ''' Its only child is a whitespace literal, so the label renders empty until its contents are
    ''' set elsewhere.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControllblinsurance() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        Me.lblinsurance = ctrl
        ctrl.ID = "lblinsurance"
        CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        Return ctrl
    End Function

End Class
End Namespace
