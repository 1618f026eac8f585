Option Strict On
Option Explicit On


Namespace ASP
Partial Public Class op_opbilling_aspx
    Inherits Global.OP_OPBilling

    ''' <summary>
    ''' Builds the hdnTaxCode hidden input for the grid footer row. Unlike the page-level builders,
    ''' it stores the control in no page field. The instance lives only inside the repeater's footer
    ''' item, so server code must look it up by ID within that item.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control114() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputHidden()
        ' Linking the control to this page through TemplateControl is the first step, before
        ' attributes and ID, in every builder of this file.
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        ' The type is written explicitly as hidden. Its value posts with the form but the browser
        ' never displays it.
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnTaxCode"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the hdnTaxSplitPer hidden input in the same way. It is reachable only through the
    ''' footer item, never through a field.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control115() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputHidden()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnTaxSplitPer"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the hdnTaxPer hidden input. Its ID differs from the visible txtTaxper box only by
    ''' letter case and the hdn prefix, so lookups by ID must use the exact text.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control116() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputHidden()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnTaxPer"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the hdnTotTaxCh hidden input. This one and hdnTotTaxCr are the last two of the five
    ''' tax hidden inputs, which the footer builder adds one after another in a single cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control117() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputHidden()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnTotTaxCh"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the hdnTotTaxCr hidden input, the last of the five tax hidden fields added to the
    ''' same footer cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control118() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputHidden()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnTotTaxCr"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the txtTaxper box. It is disabled, so the browser shows it but omits it from the form
    ''' post. box-sizing border-box makes width 100% include padding, so the box fits its narrow
    ''' TaxClass cell without overflowing.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control119() As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputText()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtTaxper"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box; text-align: right;")
        ctrl.Disabled = True
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the txtTaxAmt box, set up like txtTaxper and placed in the next TaxClass cell. It is
    ''' disabled too, so any value shown there does not post back.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control120() As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputText()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtTaxAmt"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box; text-align: right;")
        ctrl.Disabled = True
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the txtDiscAuthority box with an explicit empty starting value. autocomplete off
    ''' stops the browser from offering previously typed entries. The todisable class is shared with
    ''' the footer's image buttons and several action buttons, so a rule keyed on that class reaches
    ''' all of them together.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control121() As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputText()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtDiscAuthority"
        ctrl.Value = ""
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("class", "input_allocate4 todisable")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box;")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the hidFootDiscAuthorityCode hidden input. The footer builder places it in the same
    ''' cell, right after the discount authority text box.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control122() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputHidden()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidFootDiscAuthorityCode"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the txtDiscountCategory box, set up like the discount authority box: empty value, the
    ''' same classes, and autocomplete off.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control123() As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputText()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtDiscountCategory"
        ctrl.Value = ""
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("class", "input_allocate4 todisable")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box;")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the hidFootDiscountCategoryCode hidden input. It goes in the same cell as the
    ''' discount category box, followed by hifFootRpcCode.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control124() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputHidden()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidFootDiscountCategoryCode"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds a hidden input whose ID is spelled hifFootRpcCode. Any lookup by ID must use that
    ''' exact text.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control125() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputHidden()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hifFootRpcCode"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the chkInsured check box. Being a web control, it gets the theme's stylesheet skin
    ''' before its ID is set. Enabled False renders it disabled, so the user cannot toggle it and
    ''' the browser does not post its state. The hidFootInsured input in the same cell does post.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control126() As Global.System.Web.UI.WebControls.CheckBox
        Dim result As Global.System.Web.UI.WebControls.CheckBox
        Dim ctrl As New Global.System.Web.UI.WebControls.CheckBox()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        ctrl.ApplyStyleSheetSkin(CType(Me, Global.System.Web.UI.Page))
        ctrl.ID = "chkInsured"
        ctrl.Enabled = False
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the hidFootInsured hidden input, placed next to the disabled check box in the same
    ''' cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control127() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputHidden()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidFootInsured"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the hidFootItemSlno hidden input, placed in the cell holding the add button.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control128() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputHidden()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidFootItemSlno"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the add image button of the footer. Because it sits inside the repeater, a click
    ''' raises a Command event that bubbles to the repeater's ItemCommand, carrying the CommandName
    ''' set below. The relative ImageUrl is resolved against the page's folder, so the image depends
    ''' on the Img folder sitting one level up.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control129() As Global.System.Web.UI.WebControls.ImageButton
        Dim result As Global.System.Web.UI.WebControls.ImageButton
        Dim ctrl As New Global.System.Web.UI.WebControls.ImageButton()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        ctrl.ApplyStyleSheetSkin(CType(Me, Global.System.Web.UI.Page))
        ctrl.ImageUrl = "../Img/OK.png"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "padding: 1px; margin-top: 0px;")
        ' ItemCommand handlers tell the footer buttons apart by this string. Changing it means
        ' changing the matching comparison as well.
        ctrl.CommandName = "AddRow"
        ctrl.CssClass = "NewButton todisable"
        ctrl.ID = "imgAdd"
        ctrl.ToolTip = "Add Item"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the hidFootShow hidden input, placed after the add button in the same cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control130() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputHidden()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidFootShow"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the clear image button. It is styled like the add button, but its CommandName
    ''' ClearTxt is what handlers check when the command bubbles to the repeater. Its ID is
    ''' ImageButton4.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control131() As Global.System.Web.UI.WebControls.ImageButton
        Dim result As Global.System.Web.UI.WebControls.ImageButton
        Dim ctrl As New Global.System.Web.UI.WebControls.ImageButton()
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        ctrl.ApplyStyleSheetSkin(CType(Me, Global.System.Web.UI.Page))
        ctrl.ImageUrl = "../Img/Clear.png"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "padding: 1px; margin-top: 0px;")
        ctrl.CommandName = "ClearTxt"
        ctrl.CssClass = "NewButton todisable"
        ctrl.ID = "ImageButton4"
        ctrl.ToolTip = "Clear"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the repeater's footer: a single table row of entry cells, followed by the closing
    ''' tbody and table tags. Each child is built by its own builder and appended in column order,
    ''' so a cell lines up with its grid column only while the td count and order match the columns.
    ''' The closing tags here make the table well-formed only when markup rendered before the footer
    ''' opened the table and tbody.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control86(ByVal __ctrl As Global.System.Web.UI.Control)
        Dim ctrl87 As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl96, ctrl97 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl98 As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl99 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl100, ctrl101, ctrl102 As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl103, ctrl104, ctrl105 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl88, ctrl106 As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl107, ctrl108 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl109 As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl110 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl111, ctrl112 As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl113, taxCode, taxSplitPer, ctrl89, taxPer, totTaxCh, totTaxCr As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim taxPerText, taxAmtText, discAuthorityText As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim discAuthorityCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim discountCategoryText As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim discountCategoryCode, rpcCode, ctrl90 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim insuredCheck As Global.System.Web.UI.WebControls.CheckBox
        Dim insuredHidden, itemSlno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim addButton As Global.System.Web.UI.WebControls.ImageButton
        Dim showHidden As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim clearButton As Global.System.Web.UI.WebControls.ImageButton
        Dim ctrl91 As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl92 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim ctrl93, ctrl94 As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim ctrl95 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        ' The footer item is the container here. Every control below becomes a child of that item,
        ' not of the page.
        Dim parser As Global.System.Web.UI.IParserAccessor = __ctrl
        ' Starts the row with an empty 2 percent cell, then opens the 5 percent cell for the first
        ' input.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                    <tr>" & vbCrLf & "                                        <td style=""width: 2%;""></td>" & vbCrLf & "                                        <td style=""width: 5%;"">" & vbCrLf & "                                            "))
        ctrl87 = __BuildControl__control87()
        parser.AddParsedSubObject(ctrl87)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 8%;"">" & vbCrLf & "                                            "))
        ctrl88 = __BuildControl__control88()
        parser.AddParsedSubObject(ctrl88)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl89 = __BuildControl__control89()
        parser.AddParsedSubObject(ctrl89)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl90 = __BuildControl__control90()
        parser.AddParsedSubObject(ctrl90)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 6%;"">" & vbCrLf & "                                            "))
        ctrl91 = __BuildControl__control91()
        parser.AddParsedSubObject(ctrl91)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl92 = __BuildControl__control92()
        parser.AddParsedSubObject(ctrl92)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 4%;"">" & vbCrLf & "                                            "))
        ctrl93 = __BuildControl__control93()
        parser.AddParsedSubObject(ctrl93)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 4%;"">" & vbCrLf & "                                            "))
        ctrl94 = __BuildControl__control94()
        parser.AddParsedSubObject(ctrl94)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl95 = __BuildControl__control95()
        parser.AddParsedSubObject(ctrl95)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl96 = __BuildControl__control96()
        parser.AddParsedSubObject(ctrl96)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl97 = __BuildControl__control97()
        parser.AddParsedSubObject(ctrl97)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 4%;"">" & vbCrLf & "                                            "))
        ctrl98 = __BuildControl__control98()
        parser.AddParsedSubObject(ctrl98)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl99 = __BuildControl__control99()
        parser.AddParsedSubObject(ctrl99)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 5%;"">" & vbCrLf & "                                            "))
        ctrl100 = __BuildControl__control100()
        parser.AddParsedSubObject(ctrl100)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 5%;"">" & vbCrLf & "                                            "))
        ctrl101 = __BuildControl__control101()
        parser.AddParsedSubObject(ctrl101)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 4%;"">" & vbCrLf & "                                            "))
        ctrl102 = __BuildControl__control102()
        parser.AddParsedSubObject(ctrl102)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl103 = __BuildControl__control103()
        parser.AddParsedSubObject(ctrl103)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl104 = __BuildControl__control104()
        parser.AddParsedSubObject(ctrl104)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl105 = __BuildControl__control105()
        parser.AddParsedSubObject(ctrl105)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 4%;"">" & vbCrLf & "                                            "))
        ctrl106 = __BuildControl__control106()
        parser.AddParsedSubObject(ctrl106)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl107 = __BuildControl__control107()
        parser.AddParsedSubObject(ctrl107)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl108 = __BuildControl__control108()
        parser.AddParsedSubObject(ctrl108)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 6%;"">" & vbCrLf & "                                            "))
        ctrl109 = __BuildControl__control109()
        parser.AddParsedSubObject(ctrl109)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl110 = __BuildControl__control110()
        parser.AddParsedSubObject(ctrl110)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 7%;"">" & vbCrLf & "                                            "))
        ctrl111 = __BuildControl__control111()
        parser.AddParsedSubObject(ctrl111)
        ' A resource-based block supplies the markup between the two inputs of this 7 percent
        ' cell. The arguments locate that block within the page's string resource.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(239628, 304, True))
        ctrl112 = __BuildControl__control112()
        parser.AddParsedSubObject(ctrl112)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ctrl113 = __BuildControl__control113()
        parser.AddParsedSubObject(ctrl113)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ' The five tax hidden inputs share the cell opened for ctrl111, so each one posts with the
        ' form from that cell.
        taxCode = __BuildControl__control114()
        parser.AddParsedSubObject(taxCode)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        taxSplitPer = __BuildControl__control115()
        parser.AddParsedSubObject(taxSplitPer)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        taxPer = __BuildControl__control116()
        parser.AddParsedSubObject(taxPer)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        totTaxCh = __BuildControl__control117()
        parser.AddParsedSubObject(totTaxCh)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        totTaxCr = __BuildControl__control118()
        parser.AddParsedSubObject(totTaxCr)
        ' Closes the cell holding the tax hidden fields and opens the first TaxClass cell, which
        ' is right-aligned.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & vbCrLf & "                                            " & vbCrLf & vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 4%; text-align: right;""  class=""TaxClass"">" & vbCrLf & "                                            "))
        taxPerText = __BuildControl__control119()
        parser.AddParsedSubObject(taxPerText)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 6%; text-align: right;""  class=""TaxClass"">" & vbCrLf & "                                            "))
        taxAmtText = __BuildControl__control120()
        parser.AddParsedSubObject(taxAmtText)
        ' The discount authority cell has 10 pixels of left padding, which sets it apart from the
        ' tax columns before it.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        " & vbCrLf & vbCrLf & "                                        <td style=""width: 6%;padding-left: 10px;"">" & vbCrLf & "                                            "))
        discAuthorityText = __BuildControl__control121()
        parser.AddParsedSubObject(discAuthorityText)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        discAuthorityCode = __BuildControl__control122()
        parser.AddParsedSubObject(discAuthorityCode)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 6%;"">" & vbCrLf & "                                            "))
        discountCategoryText = __BuildControl__control123()
        parser.AddParsedSubObject(discountCategoryText)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        discountCategoryCode = __BuildControl__control124()
        parser.AddParsedSubObject(discountCategoryCode)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        rpcCode = __BuildControl__control125()
        parser.AddParsedSubObject(rpcCode)
        ' The insured column is centred, so the disabled check box and its hidden field sit in the
        ' middle of the cell.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""text-align: center; width: 4%;"">" & vbCrLf & "                                            "))
        insuredCheck = __BuildControl__control126()
        parser.AddParsedSubObject(insuredCheck)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        insuredHidden = __BuildControl__control127()
        parser.AddParsedSubObject(insuredHidden)
        ' The next two cells are 2 percent wide and centred. Each holds an image button: the first
        ' also holds the item hidden input, and the second holds only the clear button.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class='' style=""width: 2%; text-align: center;"">" & vbCrLf & "                                            "))
        itemSlno = __BuildControl__control128()
        parser.AddParsedSubObject(itemSlno)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        addButton = __BuildControl__control129()
        parser.AddParsedSubObject(addButton)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        showHidden = __BuildControl__control130()
        parser.AddParsedSubObject(showHidden)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class='' style=""width: 2%; text-align: center;"">" & vbCrLf & "                                            "))
        clearButton = __BuildControl__control131()
        parser.AddParsedSubObject(clearButton)
        ' Closes the row, then the tbody and table, ending the footer markup.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                    </tr>" & vbCrLf & "                                    </tbody>" & vbCrLf & "                                    </table>" & vbCrLf & "                                "))
    End Sub

    ''' <summary>
    ''' Builds the RptProcedReq repeater and stores it in the page field. Its templates are
    ''' delegates: the header and footer builders run once each, and the item builder runs once per
    ''' data item whenever the repeater creates its items.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRptProcedReq() As Global.System.Web.UI.WebControls.Repeater
        Dim result As Global.System.Web.UI.WebControls.Repeater
        Dim ctrl As New Global.System.Web.UI.WebControls.Repeater()
        RptProcedReq = ctrl
        ' The header template is assigned first, then the item and footer templates. Render order
        ' is fixed by the repeater, not by the order of these assignments.
        ctrl.HeaderTemplate = CType(New Global.System.Web.UI.CompiledTemplateBuilder(New Global.System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control10)), Global.System.Web.UI.ITemplate)
        ctrl.ItemTemplate = CType(New Global.System.Web.UI.CompiledTemplateBuilder(New Global.System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control12)), Global.System.Web.UI.ITemplate)
        ctrl.FooterTemplate = CType(New Global.System.Web.UI.CompiledTemplateBuilder(New Global.System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control86)), Global.System.Web.UI.ITemplate)
        ctrl.ID = "RptProcedReq"
        ' Visible is set to True explicitly, which is also the default for a control.
        ctrl.Visible = True
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the BillingGridDiv container and stores it in the page field. It adds a
    ''' resource-based block of markup, then the repeater, then the closing div.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlBillingGridDiv() As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Dim result As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlGenericControl("div")
        BillingGridDiv = ctrl
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        ctrl.ID = "BillingGridDiv"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("class", "LGBorder")
        Dim repeater As Global.System.Web.UI.WebControls.Repeater
        Dim parser As Global.System.Web.UI.IParserAccessor = ctrl
        ' The resource-based block placed before the repeater holds static markup. The arguments
        ' locate it within the page's string resource.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(239932, 286, True))
        repeater = __BuildControlRptProcedReq()
        parser.AddParsedSubObject(repeater)
        ' Closes BillingGridDiv after the repeater, so the whole grid renders inside the LGBorder
        ' box.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("                             " & vbCrLf & "                        </div>" & vbCrLf & "                    "))
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the Advance button as an HTML button element of type button, so it does not submit
    ''' the form on its own. Its caption is a literal child, not a value attribute.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlbtnAdvance() As Global.System.Web.UI.HtmlControls.HtmlButton
        Dim result As Global.System.Web.UI.HtmlControls.HtmlButton
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlButton()
        btnAdvance = ctrl
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("class", "NewButton")
        ctrl.ID = "btnAdvance"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("title", "Advance")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "cursor: pointer; width: 100px")
        Dim parser As Global.System.Web.UI.IParserAccessor = ctrl
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        Advance" & vbCrLf & "                                    "))
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the Search button. It gets the stylesheet skin first, then the NewButton and console
    ''' classes, caption, tooltip and a fixed 100 by 30 pixel size.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlSearchBtn() As Global.System.Web.UI.WebControls.Button
        Dim result As Global.System.Web.UI.WebControls.Button
        Dim ctrl As New Global.System.Web.UI.WebControls.Button()
        SearchBtn = ctrl
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        ctrl.ApplyStyleSheetSkin(CType(Me, Global.System.Web.UI.Page))
        ctrl.ID = "SearchBtn"
        ctrl.CssClass = "NewButton console"
        ctrl.Text = "Search [Alt+R]"
        ctrl.ToolTip = "Search"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "width: 100px; height: 30px;")
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the Delete button. AccessKey renders an accesskey attribute, and classes todisable,
    ''' enable and console tie it to class-based rules shared with other controls.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlbtndelete() As Global.System.Web.UI.WebControls.Button
        Dim result As Global.System.Web.UI.WebControls.Button
        Dim ctrl As New Global.System.Web.UI.WebControls.Button()
        btndelete = ctrl
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        ctrl.ApplyStyleSheetSkin(CType(Me, Global.System.Web.UI.Page))
        ctrl.ID = "btndelete"
        ctrl.CssClass = "NewButton todisable enable console"
        ctrl.Text = "Delete [Alt+L]"
        ctrl.ToolTip = "Delete"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "width: 100px; height: 30px;")
        ctrl.AccessKey = "L"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the Print button as an HTML button. HtmlButton has no AccessKey property, so the
    ''' access key is written as a raw lowercase attribute. The caption is a literal child.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlbtnPrint() As Global.System.Web.UI.HtmlControls.HtmlButton
        Dim result As Global.System.Web.UI.HtmlControls.HtmlButton
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlButton()
        btnPrint = ctrl
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        ctrl.ID = "btnPrint"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("class", "NewButton todisable enable console")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("accesskey", "p")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100px; height: 30px;")
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("title", "Print")
        Dim parser As Global.System.Web.UI.IParserAccessor = ctrl
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                            Print [Alt+P]"))
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the Save button with a bold caption and access key S, after the stylesheet skin is
    ''' applied.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlbtSave() As Global.System.Web.UI.WebControls.Button
        Dim result As Global.System.Web.UI.WebControls.Button
        Dim ctrl As New Global.System.Web.UI.WebControls.Button()
        btSave = ctrl
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        ctrl.ApplyStyleSheetSkin(CType(Me, Global.System.Web.UI.Page))
        ctrl.ID = "btSave"
        ctrl.CssClass = "NewButton"
        ctrl.Text = "Save [Alt+S]"
        ctrl.ToolTip = "Save"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "width: 100px; height: 30px; font-weight: bold;")
        ctrl.AccessKey = "S"
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds btnadvsav, which is hidden by display none and renders type="button". It is the
    ''' control named by UpdatePanel1's async trigger on ServerClick, so renaming its ID breaks that
    ''' link. Its value text is never seen while it stays hidden.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlbtnadvsav() As Global.System.Web.UI.HtmlControls.HtmlInputButton
        Dim result As Global.System.Web.UI.HtmlControls.HtmlInputButton
        Dim ctrl As New Global.System.Web.UI.HtmlControls.HtmlInputButton()
        btnadvsav = ctrl
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        ctrl.ID = "btnadvsav"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
        ctrl.Value = "button"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "display: none; height: 30px;")
        result = ctrl
        Return result
    End Function

    ''' <summary>
    ''' Builds the Close button with access key O and the same 100 by 30 pixel size as the other
    ''' action buttons.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCloseButton() As Global.System.Web.UI.WebControls.Button
        Dim result As Global.System.Web.UI.WebControls.Button
        Dim ctrl As New Global.System.Web.UI.WebControls.Button()
        CloseButton = ctrl
        ctrl.TemplateControl = CType(Me, Global.System.Web.UI.TemplateControl)
        ctrl.ApplyStyleSheetSkin(CType(Me, Global.System.Web.UI.Page))
        ctrl.ID = "CloseButton"
        ctrl.CssClass = "NewButton"
        ctrl.Text = "Close [Alt+O]"
        ctrl.ToolTip = "Close"
        CType(ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "width: 100px; height: 30px;")
        ctrl.AccessKey = "O"
        result = ctrl
        Return result
    End Function

End Class
End Namespace
