Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
Partial Public Class op_opbilling_aspx
    Inherits Global.OP_OPBilling

    Private Shared __stringResource As Object

    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' Builds the advance popup container and its children in the order they should render: the
    ''' validate button, then a right-aligned table cell holding the "not required" checkbox and the
    ''' advance repeater. Each child is built by its own builder method and attached through
    ''' IParserAccessor, so reordering these calls reorders the rendered HTML.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControldivadvance() As HtmlGenericControl
        Dim result As HtmlGenericControl
        Dim divadvanceControl As HtmlGenericControl = New HtmlGenericControl("div")
        ' Stores the new div in the page's divadvance field so page code can reach the control
        ' directly instead of searching for it by ID.
        divadvance = divadvanceControl
        divadvanceControl.TemplateControl = Me
        divadvanceControl.ID = "divadvance"
        CType(divadvanceControl, IAttributeAccessor).SetAttribute("class", "Popup")
        ' The inline style hides the popup when it first renders; the div appears only once its
        ' display style is changed.
        CType(divadvanceControl, IAttributeAccessor).SetAttribute("style", "display: none;")
        Dim validateButton As HtmlInputButton
        Dim advanceNotRequiredCheck As CheckBox
        Dim advanceRepeater As Repeater
        Dim parser As IParserAccessor = divadvanceControl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                  "))
        validateButton = __BuildControlbtValidate()
        parser.AddParsedSubObject(validateButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                      " & vbCrLf & "                 <table style=""width:100%"">" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td style=""text-align:right"">" & vbCrLf & "                            "))
        advanceNotRequiredCheck = __BuildControlchkAdvNotReq()
        parser.AddParsedSubObject(advanceNotRequiredCheck)
        ' Takes markup from the page's string resource at the given offset and length rather than
        ' from an inline string; this depends on FrameworkInitialize having set the resource
        ' pointer first.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(249342, 288, True))
        advanceRepeater = __BuildControlgrdAdvance()
        parser.AddParsedSubObject(advanceRepeater)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                    </table>" & vbCrLf & "                "))
        result = divadvanceControl
        Return result
    End Function

    ''' <summary>
    ''' Fills the UpdatePanel5 content template. It adds the hidden advance fields, the split button
    ''' and the advance popup div to the container passed in, placing a whitespace literal between
    ''' each pair. Because these controls sit inside the template, they are created only when the
    ''' panel instantiates it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control137(ByVal __ctrl As Control)
        Dim isAdvanceField, totalAdvanceField, advanceSettleField As HtmlInputHidden
        Dim advanceSplitButton As HtmlInputButton
        Dim advanceField, orgAdvanceField As HtmlInputHidden
        Dim advanceDiv As HtmlGenericControl
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl("                  " & vbCrLf & "                "))
        isAdvanceField = __BuildControlhdnisadv()
        parser.AddParsedSubObject(isAdvanceField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        totalAdvanceField = __BuildControlhidTotalAdvance()
        parser.AddParsedSubObject(totalAdvanceField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        advanceSettleField = __BuildControlhidAdvanceSettle()
        parser.AddParsedSubObject(advanceSettleField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        advanceSplitButton = __BuildControlbtnAdvanceSplit()
        parser.AddParsedSubObject(advanceSplitButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        advanceField = __BuildControlhidadvance()
        parser.AddParsedSubObject(advanceField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        orgAdvanceField = __BuildControlhidOrgAdvance()
        parser.AddParsedSubObject(orgAdvanceField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        advanceDiv = __BuildControldivadvance()
        parser.AddParsedSubObject(advanceDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
    End Sub

    ''' <summary>
    ''' Creates the trigger that ties the Click event of the control with ID btAmount to an
    ''' asynchronous postback.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control147() As AsyncPostBackTrigger
        Dim result As AsyncPostBackTrigger
        Dim trigger As AsyncPostBackTrigger = New AsyncPostBackTrigger()
        trigger.ControlID = "btAmount"
        trigger.EventName = "Click"
        result = trigger
        Return result
    End Function

    ''' <summary>
    ''' Adds the btAmount trigger to the collection it is given. With this trigger in place, a
    ''' btAmount click refreshes UpdatePanel5 by partial postback instead of a full page postback.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control146(ByVal __ctrl As UpdatePanelTriggerCollection)
        Dim trigger As AsyncPostBackTrigger = __BuildControl__control147()
        __ctrl.Add(trigger)
    End Sub

    ''' <summary>
    ''' Creates UpdatePanel5, which wraps the advance-related fields and popup so they can be
    ''' refreshed without reloading the whole page.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanel5() As UpdatePanel
        Dim result As UpdatePanel
        Dim panel As UpdatePanel = New UpdatePanel()
        UpdatePanel5 = panel
        ' The template is not built here; CompiledTemplateBuilder calls __BuildControl__control137
        ' later with the panel's content container as its argument.
        panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control137))
        panel.ID = "UpdatePanel5"
        ' Trigger registration must use this panel's own Triggers collection, because a trigger
        ' only affects the panel that owns it.
        __BuildControl__control146(panel.Triggers)
        result = panel
        Return result
    End Function

    ''' <summary>
    ''' Builds the server form and fills it in rendering order. The order is: script manager,
    ''' progress indicator, message div, main update panel, payment-mode block with the date panel
    ''' and the from/to date search inputs, the swipe machine code hidden field, and finally the
    ''' advance panel. The script manager is added before any UpdatePanel, which needs a
    ''' ScriptManager on the page to do partial rendering.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim result As HtmlForm
        Dim formControl As HtmlForm = New HtmlForm()
        form1 = formControl
        formControl.ID = "form1"
        Dim scriptManager As ScriptManager
        Dim advancePanel As UpdatePanel
        Dim progress As UpdateProgress
        Dim mainPanel, datePanel As UpdatePanel
        Dim fromDateText, toDateText As HtmlInputText
        Dim searchButton, clearSearchButton As HtmlInputButton
        Dim swipeMachineCodeField As HiddenField
        Dim parser As IParserAccessor = formControl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        scriptManager = __BuildControlScriptManager1()
        parser.AddParsedSubObject(scriptManager)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "              "))
        progress = __BuildControlupdateProgress1()
        parser.AddParsedSubObject(progress)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div id=""divMessage"" class=""divNormalMessage"" style=""display: none"">" & vbCrLf & "        </div>" & vbCrLf & "        "))
        mainPanel = __BuildControlUpdatePanel1()
        parser.AddParsedSubObject(mainPanel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        " & vbCrLf & "        <div title=""Payment Mode"" id=""divpaymode"">" & vbCrLf & "            "))
        datePanel = __BuildControlpopupdate()
        parser.AddParsedSubObject(datePanel)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(249630, 1118, True))
        fromDateText = __BuildControltxtfdate()
        parser.AddParsedSubObject(fromDateText)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    To" & vbCrLf & "                "))
        toDateText = __BuildControltxttdate()
        parser.AddParsedSubObject(toDateText)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        searchButton = __BuildControlSearchbillBtn()
        parser.AddParsedSubObject(searchButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        clearSearchButton = __BuildControlbtnClearSearch()
        parser.AddParsedSubObject(clearSearchButton)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(250748, 262, True))
        swipeMachineCodeField = __BuildControlhfswaipeMachineCode()
        parser.AddParsedSubObject(swipeMachineCodeField)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(251010, 308, True))
        ' The advance panel is the last child of the form, so it renders after every other block
        ' on the page.
        advancePanel = __BuildControlUpdatePanel5()
        parser.AddParsedSubObject(advancePanel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        result = formControl
        Return result
    End Function

    ''' <summary>
    ''' Builds the page's whole control tree: the doctype and opening html markup, then the head,
    ''' then resource-based markup, then the form, then the closing body and html tags.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As op_opbilling_aspx)
        ' Culture is set before any control is created, so anything built below already sees the
        ' request's culture.
        InitializeCulture()
        Dim headControl As HtmlHead
        Dim formControl As HtmlForm
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        headControl = __BuildControlHead1()
        parser.AddParsedSubObject(headControl)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(251318, 409, True))
        formControl = __BuildControlform1()
        parser.AddParsedSubObject(formControl)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    ''' <summary>
    ''' Page start-up entry point that the framework calls before the page lifecycle runs.
    ''' </summary>
    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Registers the string resource before the tree is built, because every
        ' CreateResourceBasedLiteralControl call reads from it by offset and length.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        ' Registers this page's file dependencies with the framework.
        AddWrappedFileDependencies(__fileDependencies)
        ' Turns on request validation, so form, query string and cookie values are checked for
        ' potentially dangerous content when they are first read.
        Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed value that the framework uses to identify this page type's control
    ''' hierarchy.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Dim hashCode As Integer = 1477579478
        Return hashCode
    End Function

    ''' <summary>
    ''' Adds no behaviour of its own and passes the request straight to the base page for handling.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
