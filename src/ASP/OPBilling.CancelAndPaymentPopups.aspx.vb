Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
    Partial Public Class op_opbilling_aspx
        Inherits Global.OP_OPBilling

        '''<summary>
        '''btnok control.
        '''</summary>
        Protected WithEvents btnok As Global.System.Web.UI.HtmlControls.HtmlInputButton

        ''' <summary>
        ''' Builds the btAmount server button and returns it to the panel template, which adds it in
        ''' markup order. It also writes the new instance into the page field, so page code that
        ''' uses btAmount reaches whichever instance was built last.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtAmount() As Button
            Dim ctrl As New Button()
            ' The field is set before any property, so the page and the control tree share this
            ' one object from the start.
            btAmount = ctrl
            ctrl.TemplateControl = Me
            ' The theme's stylesheet skin is applied first, so the ID and attributes set on the
            ' following lines override any matching skin values.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btAmount"
            ' The raw style attribute hides the button in the browser, but it still renders as a
            ' form element with its ID. Removing this attribute makes it show up after the visible
            ' action buttons.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display:none;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the reason text box and publishes it through the txtreason field. It uses the
        ''' same order as the other web controls: link to the page, apply the skin, then set the ID
        ''' and look.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtreason() As TextBox
            Dim ctrl As New TextBox()
            txtreason = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtreason"
            ' The style is written through IAttributeAccessor as a raw attribute, so it renders
            ' exactly as given instead of going through the typed Width property.
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 85%;")
            ' Mandatory is only a CSS class hook. Nothing in this builder checks that a value was
            ' entered.
            ctrl.CssClass = "Mandatory"
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the placeholder entry for the authority list. Only Text is set, and a ListItem
        ''' with no Value reports its Text as Value. So the placeholder posts back as "--Select--",
        ''' and any test for "nothing chosen" must compare with that string or with index 0.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control133() As ListItem
            Dim item As New ListItem()
            item.Text = "--Select--"
            Return item
        End Function

        ''' <summary>
        ''' Adds the single placeholder to the given item collection. After this runs, the
        ''' placeholder is the only item and sits at index 0 until other code changes Items.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control132(ByVal items As ListItemCollection)
            Dim item As ListItem = __BuildControl__control133()
            items.Add(item)
        End Sub

        ''' <summary>
        ''' Builds the Authority drop-down, styles it and sizes it, then seeds it with the
        ''' placeholder through __BuildControl__control132.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDdlAuthority() As DropDownList
            Dim ctrl As New DropDownList()
            DdlAuthority = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "DdlAuthority"
            ' The class attribute is set raw rather than through CssClass. chooseCombo and
            ' Mandatory are hooks for stylesheet or script rules.
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "chooseCombo Mandatory")
            ' The width is held as a typed Unit of 88 percent, so it renders as a CSS width
            ' relative to the containing cell.
            ctrl.Width = New Unit(88.0, UnitType.Percentage)
            ' Items come last. At build time the list holds nothing but the placeholder.
            __BuildControl__control132(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Fills the UpdatePanel's content container. Each AddParsedSubObject call appends a child
        ''' in the order written, and literal markup alternates with server controls, so the call
        ''' order is the render order. When moving a control, move its literal neighbours with it,
        ''' or the opening and closing HTML tags around it stop nesting.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal container As Control)
            ' The container is used through IParserAccessor, the interface the page framework uses
            ' to add parsed children.
            Dim parser As IParserAccessor = container
            ' Opens SummaryDiv. The tags opened by this literal and the later ones are closed by
            ' literals and resource blocks further down, so tag balance has to be checked across
            ' the whole sequence, not per call.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div id=""SummaryDiv"" class=""LGBorder"" style=""width: 100%; box-sizing: border-box; padding: 3px; overflow: auto; height: auto; margin-top: 35px;"">" & vbCrLf & vbCrLf & "                    " & vbCrLf & "                    "))
            ' The hidden inputs come first. A hidden input posts its value with the form, so
            ' whatever script writes into one travels back to the server on every postback of the
            ' panel.
            Dim hdnTaxRtCtrl As HtmlInputHidden = __BuildControlhdnTaxRt()
            parser.AddParsedSubObject(hdnTaxRtCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    " & vbCrLf & vbCrLf & "                    "))
            Dim hidPtIdCtrl As HtmlInputHidden = __BuildControlhidPtId()
            parser.AddParsedSubObject(hidPtIdCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim hidrpcslnoCtrl As HtmlInputHidden = __BuildControlhidrpcslno()
            parser.AddParsedSubObject(hidrpcslnoCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim hidDecimalCtrl As HtmlInputHidden = __BuildControlhidDecimal()
            parser.AddParsedSubObject(hidDecimalCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim hidRateeditCtrl As HtmlInputHidden = __BuildControlhidRateedit()
            parser.AddParsedSubObject(hidRateeditCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim hidSettlementCtrl As HtmlInputHidden = __BuildControlhidSettlement()
            parser.AddParsedSubObject(hidSettlementCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim hidBilldateCtrl As HtmlInputHidden = __BuildControlhidBilldate()
            parser.AddParsedSubObject(hidBilldateCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim setsearchvalueBtnCtrl As Button = __BuildControlsetsearchvalueBtn()
            parser.AddParsedSubObject(setsearchvalueBtnCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim btnItemaddCtrl As Button = __BuildControlbtnItemadd()
            parser.AddParsedSubObject(btnItemaddCtrl)
            ' Opens TopBillInfoDiv and its "Bill Type" caption. That div is closed by the literal
            ' added right after lblBillDate.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                    <!-- Billing Informations !--->" & vbCrLf & "                    <div id=""TopBillInfoDiv"" class=""LGBorder"" style="""">" & vbCrLf & "                        Bill Type" & vbCrLf & "                    "))
            Dim ddlBillCtrl As DropDownList = __BuildControlddlBill()
            parser.AddParsedSubObject(ddlBillCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        Patient ID" & vbCrLf & "                    "))
            Dim lblBillModeCtrl As HtmlGenericControl = __BuildControllblBillMode()
            parser.AddParsedSubObject(lblBillModeCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim txtPatientIDCtrl As HtmlInputText = __BuildControltxtPatientID()
            parser.AddParsedSubObject(txtPatientIDCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim btnPatientSearchCtrl As HtmlInputButton = __BuildControlbtnPatientSearch()
            parser.AddParsedSubObject(btnPatientSearchCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim hdptnoCtrl As HtmlInputHidden = __BuildControlhdptno()
            parser.AddParsedSubObject(hdptnoCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        Bill #" & vbCrLf & "                    "))
            Dim lblBillNoCtrl As HtmlGenericControl = __BuildControllblBillNo()
            parser.AddParsedSubObject(lblBillNoCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        Date :" & vbCrLf & "                    "))
            Dim lblBillDateCtrl As HtmlGenericControl = __BuildControllblBillDate()
            parser.AddParsedSubObject(lblBillDateCtrl)
            ' Closes TopBillInfoDiv, then adds the patient data section.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                    <!-- Patient Informations !--->" & vbCrLf & "                    "))
            Dim patientDataDivCtrl As HtmlGenericControl = __BuildControlPatientDataDiv()
            parser.AddParsedSubObject(patientDataDivCtrl)
            ' A long run of static markup comes from the page's string resource instead of an
            ' inline literal. The three arguments locate that block within the resource.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(240218, 1504, True))
            Dim lblGrossCtrl As HtmlGenericControl = __BuildControllblGross()
            parser.AddParsedSubObject(lblGrossCtrl)
            ' Each amount label gets its own table cell. This literal and the similar ones below
            ' close one cell and open the next.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
            Dim lblDiscountCtrl As HtmlGenericControl = __BuildControllblDiscount()
            parser.AddParsedSubObject(lblDiscountCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
            Dim lblNetCtrl As HtmlGenericControl = __BuildControllblNet()
            parser.AddParsedSubObject(lblNetCtrl)
            ' The tax amount cell carries the TaxClass class, like the two tax columns in the grid
            ' footer. A style or script rule keyed on TaxClass therefore reaches all of them.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td class=""TaxClass"">" & vbCrLf & "                                    "))
            Dim lblTaxCtrl As HtmlGenericControl = __BuildControllblTax()
            parser.AddParsedSubObject(lblTaxCtrl)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(241722, 305, False))
            Dim lblNonInsuredCtrl As HtmlGenericControl = __BuildControllblNonInsured()
            parser.AddParsedSubObject(lblNonInsuredCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
            Dim lblCoPaymentCtrl As HtmlGenericControl = __BuildControllblCoPayment()
            parser.AddParsedSubObject(lblCoPaymentCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
            Dim lblDuductCtrl As HtmlGenericControl = __BuildControllblDuduct()
            parser.AddParsedSubObject(lblDuductCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                 <td>" & vbCrLf & "                                    "))
            Dim lblAdvanceCtrl As HtmlGenericControl = __BuildControllblAdvance()
            parser.AddParsedSubObject(lblAdvanceCtrl)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(242027, 304, True))
            Dim lblPatientPayCtrl As HtmlGenericControl = __BuildControllblPatientPay()
            parser.AddParsedSubObject(lblPatientPayCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            ' hidPtpay shares a cell with the patient-pay label. The label only displays, while
            ' the hidden input's value posts with the form.
            Dim hidPtpayCtrl As HtmlInputHidden = __BuildControlhidPtpay()
            parser.AddParsedSubObject(hidPtpayCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
            Dim lblCreditAmountCtrl As HtmlGenericControl = __BuildControllblCreditAmount()
            parser.AddParsedSubObject(lblCreditAmountCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Dim hdnbeforecrCtrl As HtmlInputHidden = __BuildControlhdnbeforecr()
            parser.AddParsedSubObject(hdnbeforecrCtrl)
            ' Closes the totals row, its table and its container, then marks the start of the
            ' billing grid section.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                        </table>" & vbCrLf & "                    </div>" & vbCrLf & "                    <!-- Billing Grid Information !--->" & vbCrLf & "                    "))
            ' The billing grid div holds the repeater whose footer supplies the item entry row.
            Dim billingGridDivCtrl As HtmlGenericControl = __BuildControlBillingGridDiv()
            parser.AddParsedSubObject(billingGridDivCtrl)
            ' A second resource-based block supplies the static markup between the grid and the
            ' action buttons.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(242331, 1749, True))
            Dim btnAdvanceCtrl As HtmlButton = __BuildControlbtnAdvance()
            parser.AddParsedSubObject(btnAdvanceCtrl)
            parser.AddParsedSubObject(New LiteralControl("   " & vbCrLf & "                        "))
            Dim searchBtnCtrl As Button = __BuildControlSearchBtn()
            parser.AddParsedSubObject(searchBtnCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim btndeleteCtrl As Button = __BuildControlbtndelete()
            parser.AddParsedSubObject(btndeleteCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim btnPrintCtrl As HtmlButton = __BuildControlbtnPrint()
            parser.AddParsedSubObject(btnPrintCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim btSaveCtrl As Button = __BuildControlbtSave()
            parser.AddParsedSubObject(btSaveCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            ' btnadvsav is the control named by the panel's async trigger. Its ServerClick
            ' therefore posts back asynchronously and refreshes only this panel.
            Dim btnadvsavCtrl As HtmlInputButton = __BuildControlbtnadvsav()
            parser.AddParsedSubObject(btnadvsavCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Dim closeButtonCtrl As Button = __BuildControlCloseButton()
            parser.AddParsedSubObject(closeButtonCtrl)
            parser.AddParsedSubObject(New LiteralControl("    " & vbCrLf & "                                  "))
            Dim btAmountCtrl As Button = __BuildControlbtAmount()
            parser.AddParsedSubObject(btAmountCtrl)
            ' The literal after this resource block closes a cell, a row, a table and a div. The
            ' resource markup must therefore open that div and table and the row holding the
            ' reason box.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(244080, 416, True))
            Dim txtreasonCtrl As TextBox = __BuildControltxtreason()
            parser.AddParsedSubObject(txtreasonCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                        <tr>" & vbCrLf & "                            <td width=""20%"">Authority" & vbCrLf & "                            </td>" & vbCrLf & "                            <td>" & vbCrLf & "                                "))
            Dim ddlAuthorityCtrl As DropDownList = __BuildControlDdlAuthority()
            parser.AddParsedSubObject(ddlAuthorityCtrl)
            ' Closes the Authority row, the table and the div that hold the reason and authority
            ' fields, ending the template's content.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                    </table>" & vbCrLf & "                </div>" & vbCrLf & "            "))
        End Sub

        ''' <summary>
        ''' Builds the panel's one async trigger, fired by btnadvsav's ServerClick. ControlID is
        ''' matched against the server ID, so renaming btnadvsav means changing this string as well.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control135() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btnadvsav"
            trigger.EventName = "ServerClick"
            Return trigger
        End Function

        ''' <summary>
        ''' Adds that single trigger to the panel's trigger collection.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control134(ByVal triggers As UpdatePanelTriggerCollection)
            Dim trigger As AsyncPostBackTrigger = __BuildControl__control135()
            triggers.Add(trigger)
        End Sub

        ''' <summary>
        ''' Builds UpdatePanel1. Its content is a template that runs __BuildControl__control9 when
        ''' instantiated. Until then, none of the summary controls exist and their page fields are
        ''' still Nothing.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim ctrl As New UpdatePanel()
            UpdatePanel1 = ctrl
            ' CompiledTemplateBuilder wraps the delegate as an ITemplate. On instantiation the
            ' delegate receives the panel's content container.
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control9))
            ctrl.ID = "UpdatePanel1"
            ' The triggers are registered after the ID is set, and the panel is returned to its
            ' caller.
            __BuildControl__control134(ctrl.Triggers)
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the patient-pay box of the payment popup. Unlike disabled, readonly still lets
        ''' the browser post the value, so the amount shown here returns to the server while the
        ''' user cannot type into it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtpatpayPOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtpatpayPOP = ctrl
            ctrl.TemplateControl = Me
            ' The type attribute is written explicitly so the rendered tag carries type="text".
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtpatpayPOP"
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right; width: 30%")
            ' txtreadonly and Dtxt are CSS hooks. The inline style right-aligns the amount and
            ' limits the box to 30 percent width.
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtreadonly Dtxt")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the cash amount box. Each keypress goes to NumbersOnly, and an onkeypress handler
        ''' that returns false cancels the key, so the box accepts only the characters that function
        ''' allows.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtcashPOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtcashPOP = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtcashPOP"
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Dtxt")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
            ' On focus, jQuery selects the whole text, so typing replaces the current amount
            ' instead of adding to it. For example, with 0 shown, typing 50 gives 50 rather than
            ' 050.
            CType(ctrl, IAttributeAccessor).SetAttribute("onfocus", "$(this).select()")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the cheque amount box with the same setup as the cash box: NumbersOnly filtering,
        ''' Dtxt class, right alignment and select-on-focus.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtcheqPOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtcheqPOP = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtcheqPOP"
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Dtxt")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
            CType(ctrl, IAttributeAccessor).SetAttribute("onfocus", "$(this).select()")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the credit amount box with the same key filtering and focus behaviour as the cash
        ''' and cheque boxes.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtcreditPOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtcreditPOP = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtcreditPOP"
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Dtxt")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
            CType(ctrl, IAttributeAccessor).SetAttribute("onfocus", "$(this).select()")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the settled cash display. A disabled input is left out of the form post by the
        ''' browser, so this box only shows a value and sends nothing back.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtcashsettle() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtcashsettle = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtcashsettle"
            ctrl.Disabled = True
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the bank payment drop-down. It starts disabled, so it neither takes a choice nor
        ''' posts one until Enabled is turned on. Each change of selection calls SelectEntry in the
        ''' browser.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlddlBankpymt() As DropDownList
            Dim ctrl As New DropDownList()
            ddlBankpymt = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlBankpymt"
            ctrl.Enabled = False
            ctrl.CssClass = "Mandatory"
            CType(ctrl, IAttributeAccessor).SetAttribute("onchange", "SelectEntry()")
            ' Width is 98 percent of the containing cell.
            ctrl.Width = New Unit(98.0, UnitType.Percentage)
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the card number box. It starts disabled, passes keys through NumbersOnly, and is
        ''' capped at 30 characters by the rendered maxlength.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcardnoPOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            cardnoPOP = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "cardnoPOP"
            ctrl.Disabled = True
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            ' The class value keeps its leading space. Browsers split class lists on whitespace,
            ' so it still counts as Mandatory.
            CType(ctrl, IAttributeAccessor).SetAttribute("class", " Mandatory")
            ctrl.MaxLength = 30
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the settlement total display, disabled like the cash settlement box and
        ''' right-aligned.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxttotalsettle() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txttotalsettle = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txttotalsettle"
            ctrl.Disabled = True
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the cheque number box. It starts disabled, accepts only what NumbersOnly allows,
        ''' and holds at most 20 characters, ten fewer than the card number.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtchqnoPOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtchqnoPOP = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtchqnoPOP"
            ctrl.Disabled = True
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            ctrl.MaxLength = 20
            CType(ctrl, IAttributeAccessor).SetAttribute("class", " Mandatory")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds txtcardnmPOP, disabled at first and capped at 30 characters. It has no key
        ''' filter, so once enabled it accepts any text.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtcardnmPOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtcardnmPOP = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtcardnmPOP"
            ctrl.Disabled = True
            ctrl.MaxLength = 30
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds a label element whose only child is the "Return Amount" caption. It is a server
        ''' control held in the lblretnamt field, so page code can hide it or change its content.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblretnamt() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblretnamt = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "lblretnamt"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        Return Amount"))
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the return amount display, disabled so it stays out of the form post, and
        ''' right-aligned.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtreturnamt() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtreturnamt = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtreturnamt"
            ctrl.Disabled = True
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the cheque date box. readonly blocks typing, and the click handler opens NewCal
        ''' for this input in ddmmyyyy format. While disabled, the box gets no clicks, so the picker
        ''' works only after it is enabled. The first NewCal argument repeats the ID as plain text
        ''' and must change together with ctrl.ID.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtchqdatePOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtchqdatePOP = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtchqdatePOP"
            ctrl.Disabled = True
            CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "javascript:NewCal('txtchqdatePOP','ddmmyyyy')")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", " Mandatory")
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the expiry date box with the same picker setup as the cheque date box. The same
        ''' rule applies: the ID inside the onclick text must match ctrl.ID.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtexpdatePOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtexpdatePOP = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtexpdatePOP"
            ctrl.Disabled = True
            CType(ctrl, IAttributeAccessor).SetAttribute("class", " Mandatory")
            CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "javascript:NewCal('txtexpdatePOP','ddmmyyyy')")
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the account number box, disabled at first and capped at 30 characters.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtaccnoPOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtaccnoPOP = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtaccnoPOP"
            ctrl.Disabled = True
            ctrl.MaxLength = 30
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds txtauthcodePOP, disabled at first and capped at 30 characters, with no key
        ''' filter.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtauthcodePOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtauthcodePOP = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtauthcodePOP"
            ctrl.Disabled = True
            ctrl.MaxLength = 30
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds txtbanknmPOP, disabled at first and capped at 30 characters.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtbanknmPOP() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtbanknmPOP = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtbanknmPOP"
            ctrl.Disabled = True
            ctrl.MaxLength = 30
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds ddlBank. Unlike ddlBankpymt and ddlSwipe, it is not disabled here, and its class
        ''' is set as a raw attribute instead of through CssClass. It fills the full cell width and
        ''' no items are added here.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlddlBank() As DropDownList
            Dim ctrl As New DropDownList()
            ddlBank = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlBank"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", " Mandatory")
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds ddlSwipe. It starts disabled, with the Mandatory class and full width, and no
        ''' items are added at build time.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlddlSwipe() As DropDownList
            Dim ctrl As New DropDownList()
            ddlSwipe = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlSwipe"
            ctrl.Enabled = False
            ctrl.CssClass = "Mandatory"
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the popup's OK button and assigns it to the WithEvents field btnok. In Visual
        ''' Basic, assigning a WithEvents field attaches any Handles btnok handlers to the new
        ''' instance.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnok() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnok = ctrl
            ctrl.TemplateControl = Me
            ' type="button" stops the button from submitting the form on its own.
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnok"
            ctrl.Value = "OK"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton AddButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%")
            Return ctrl
        End Function
    End Class
End Namespace
