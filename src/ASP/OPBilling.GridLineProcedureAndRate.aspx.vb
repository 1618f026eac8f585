' Builds the page's amount labels and hidden fields, plus the cells of a repeater row that lists a
' bill line's serial number, alias, procedure, doctor, units, rate and discount. Most builders
' create one control, set its ID and attributes, and return it. The cell builders append child
' controls between whitespace literals, so the rendered order follows the order of the
' AddParsedSubObject calls. Row controls register a DataBinding handler. When the repeater binds,
' each handler casts the BindingContainer to a RepeaterItem and copies one named column of its
' DataItem into Text or Value, formatted with the current culture.
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    Partial Public Class op_opbilling_aspx
        Inherits Global.OP_OPBilling

        <DebuggerNonUserCode()>
        Private Function __BuildControllblAdvance() As HtmlGenericControl
            ' An HtmlGenericControl with tag "label" renders a plain <label> element. Its ID stays
            ' as written, which makes it easy to reach from client script by that ID.
            Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
            ' Stores the instance in the page field so the page's other methods can update the
            ' advance amount. Calling this builder again would leave the field pointing at the
            ' newer control.
            Me.lblAdvance = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "lblAdvance"
            ' Going through IAttributeAccessor writes the raw class attribute onto the tag. Both
            ' classes are applied, so any rule keyed on lblAmount reaches all three amount labels
            ' built here.
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "BBValue lblAmount")
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' The label's initial content is a literal child holding a line break, padding and
            ' 0.00. Code that reads or replaces the amount has to handle that surrounding
            ' whitespace.
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        0.00"))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblPatientPay() As HtmlGenericControl
            Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
            ' Same shape as the advance label, but kept in the lblPatientPay field. Its starting
            ' text is also 0.00 until something replaces the child literal.
            Me.lblPatientPay = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "lblPatientPay"
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "BBValue lblAmount")
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        0.00"))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidPtpay() As HtmlInputHidden
            ' A hidden input posts its Value back with the form. That lets a value held in
            ' hidPtpay survive a round trip without being shown.
            Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
            ' Assigned to the page field before any attributes are set. Code running later in the
            ' page life cycle reads and writes hidPtpay through this field.
            Me.hidPtpay = __ctrl
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidPtpay"
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblCreditAmount() As HtmlGenericControl
            ' Third amount label, with the same class pair and 0.00 placeholder as the advance and
            ' patient-pay labels.
            Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
            Me.lblCreditAmount = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "lblCreditAmount"
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "BBValue lblAmount")
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        0.00"))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnbeforecr() As HtmlInputHidden
            Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
            ' The page field hdnbeforecr is bound to this instance. The explicit Value assignment
            ' below sets the starting value on first render.
            Me.hdnbeforecr = __ctrl
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hdnbeforecr"
            __ctrl.Value = ""
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As Label
            ' A server Label renders as a span carrying the text Alias. It has no DataBinding
            ' handler, so it shows fixed text rather than row data.
            Dim __ctrl As Label = New Label()
            __ctrl.TemplateControl = Me
            ' The theme skin is applied before ID and Text are set. Because of that order, the
            ' Text assigned afterwards wins over any text the skin supplies.
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblalias"
            __ctrl.Text = "Alias"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Fills a container passed in by the caller rather than creating one. The label sits
        ''' between two resource-backed literal blocks.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As Control)
            Dim __ctrl1 As Label
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' The static markup before the Alias label comes from the page's resource block, not
            ' from an inline string. The arguments select which stretch of it is used.
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(234661, 653, True))
            __ctrl1 = Me.__BuildControl__control11()
            __parser.AddParsedSubObject(__ctrl1)
            ' Static markup that follows the Alias label. Because of the call order, the label
            ' renders exactly between the two literal blocks.
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(235314, 4314, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As Label
            ' First control of the row template. It is rebuilt for every RepeaterItem, so each row
            ' gets its own lblslno.
            Dim __ctrl As Label = New Label()
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblslno"
            ' Text arrives only when DataBind runs on the repeater or page. Before that, the label
            ' renders empty.
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control16
            Return __ctrl
        End Function

        Public Sub __DataBinding__control16(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As Label = CType(sender, Label)
            ' The cast needs the label to sit inside a RepeaterItem. Placed anywhere else, it
            ' throws InvalidCastException at bind time.
            container = CType(target.BindingContainer, RepeaterItem)
            ' DataItem is read late-bound by column name, so "Slno" must exist in every bound
            ' item. A DBNull or Nothing value becomes an empty string rather than an error.
            target.Text = System.Convert.ToString(container.DataItem("Slno"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As HtmlTableCell
            ' Row cell for the serial number. Because RepeaterItem is a naming container, the
            ' repeated child IDs stay unique in each row's client IDs.
            Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "")
            Dim __ctrl1 As Label
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' Whitespace literals on either side of the label only shape the emitted HTML; they
            ' carry no data.
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl1 = Me.__BuildControl__control16()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As Label
            Dim __ctrl As Label = New Label()
            __ctrl.ApplyStyleSheetSkin(Me)
            ' This row label uses ID lblAlias, while the header label uses lblalias. Code that
            ' finds it with FindControl on a RepeaterItem must use this exact ID.
            __ctrl.ID = "lblAlias"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control18
            Return __ctrl
        End Function

        Public Sub __DataBinding__control18(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As Label = CType(sender, Label)
            container = CType(target.BindingContainer, RepeaterItem)
            ' Copies the item's "Alias" column into the row label, with the same null and DBNull
            ' handling as the serial number.
            target.Text = System.Convert.ToString(container.DataItem("Alias"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As HtmlTableCell
            Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "")
            ' Three of the row cells carry the fixedtable class: alias, procedure and doctor.
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "fixedtable")
            Dim __ctrl1 As Label
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl1 = Me.__BuildControl__control18()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As Label
            Dim __ctrl As Label = New Label()
            __ctrl.ApplyStyleSheetSkin(Me)
            ' Shows the procedure name. The procedure's code and its zero-rate flag travel
            ' alongside it in hidden inputs in the same cell.
            __ctrl.ID = "lblprocedure"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control20
            Return __ctrl
        End Function

        Public Sub __DataBinding__control20(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As Label = CType(sender, Label)
            container = CType(target.BindingContainer, RepeaterItem)
            ' The "Procedure" column is the display text. Hidden companions in this cell keep the
            ' identifying values that are not shown.
            target.Text = System.Convert.ToString(container.DataItem("Procedure"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As HtmlInputHidden
            Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Holds the item's ProcedureCode. Because it is a hidden input, the code is posted
            ' back with the form for each row.
            __ctrl.ID = "hidProcdreCode"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control21
            Return __ctrl
        End Function

        Public Sub __DataBinding__control21(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            container = CType(target.BindingContainer, RepeaterItem)
            ' The ProcedureCode is converted to a string. A numeric code of 1001 posts back as
            ' "1001", and a null code posts back as an empty value.
            target.Value = System.Convert.ToString(container.DataItem("ProcedureCode"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As HtmlInputHidden
            Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Carries the item's AllowZeroRate value per row. Anything that reads it gets the
            ' string form of that column, not a Boolean.
            __ctrl.ID = "hidItemProcedureAllowZeroRate"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control22
            Return __ctrl
        End Function

        Public Sub __DataBinding__control22(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            container = CType(target.BindingContainer, RepeaterItem)
            ' A Boolean column converts to "True" or "False" here. Readers of this hidden value
            ' must compare against those strings.
            target.Value = System.Convert.ToString(container.DataItem("AllowZeroRate"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As HtmlTableCell
            ' Procedure cell. Its children render in order: the visible label, the procedure code
            ' input, then the zero-rate input.
            Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "")
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "fixedtable")
            Dim __ctrl1 As Label
            Dim __ctrl2, __ctrl3 As HtmlInputHidden
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl1 = Me.__BuildControl__control20()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl2 = Me.__BuildControl__control21()
            __parser.AddParsedSubObject(__ctrl2)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl3 = Me.__BuildControl__control22()
            __parser.AddParsedSubObject(__ctrl3)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As Label
            Dim __ctrl As Label = New Label()
            __ctrl.ApplyStyleSheetSkin(Me)
            ' Shows the doctor for the row. The doctor's code is kept in the hidden hidProDoCode
            ' input in the same cell.
            __ctrl.ID = "lbldoctor"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control24
            Return __ctrl
        End Function

        Public Sub __DataBinding__control24(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As Label = CType(sender, Label)
            container = CType(target.BindingContainer, RepeaterItem)
            ' Copies the "Doctor" column. Each row can show a different doctor because the binding
            ' runs once per RepeaterItem.
            target.Text = System.Convert.ToString(container.DataItem("Doctor"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As HtmlInputHidden
            Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Holds the item's DoCode, so the doctor identifier for each row is posted back along
            ' with the procedure code.
            __ctrl.ID = "hidProDoCode"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control25
            Return __ctrl
        End Function

        Public Sub __DataBinding__control25(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            container = CType(target.BindingContainer, RepeaterItem)
            ' An empty DoCode column leaves this hidden value empty rather than failing.
            target.Value = System.Convert.ToString(container.DataItem("DoCode"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As HtmlTableCell
            ' Doctor cell. It holds the visible doctor name followed by its hidden code.
            Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "")
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "fixedtable")
            Dim __ctrl1 As Label
            Dim __ctrl2 As HtmlInputHidden
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl1 = Me.__BuildControl__control24()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl2 = Me.__BuildControl__control25()
            __parser.AddParsedSubObject(__ctrl2)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As Label
            Dim __ctrl As Label = New Label()
            __ctrl.ApplyStyleSheetSkin(Me)
            ' Shows the units for the row. Its cell is right-aligned like the other numeric
            ' columns.
            __ctrl.ID = "lblunit"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control27
            Return __ctrl
        End Function

        Public Sub __DataBinding__control27(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As Label = CType(sender, Label)
            container = CType(target.BindingContainer, RepeaterItem)
            ' Units are formatted with the current culture. A value of 1.5 renders as 1,5 under a
            ' culture that uses a decimal comma.
            target.Text = System.Convert.ToString(container.DataItem("Units"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As HtmlTableCell
            Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
            ' The units, rate and discount cells share the text-align: right style so that numbers
            ' line up.
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right;")
            Dim __ctrl1 As Label
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl1 = Me.__BuildControl__control27()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As Label
            Dim __ctrl As Label = New Label()
            __ctrl.ApplyStyleSheetSkin(Me)
            ' Visible rate. It is bound from the "Rate" column, which is separate from the Actrate
            ' value kept in hidRate.
            __ctrl.ID = "lblrate"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control29
            Return __ctrl
        End Function

        Public Sub __DataBinding__control29(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As Label = CType(sender, Label)
            container = CType(target.BindingContainer, RepeaterItem)
            ' Current-culture formatting applies here too. A decimal rate of 250.5 shows as 250,5
            ' under a comma-decimal culture, so anything that parses the label text needs the same
            ' culture.
            target.Text = System.Convert.ToString(container.DataItem("Rate"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As HtmlInputHidden
            Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Keeps the item's Schrate value next to the visible rate so it returns with the form.
            __ctrl.ID = "hidSchrate"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control30
            Return __ctrl
        End Function

        Public Sub __DataBinding__control30(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            container = CType(target.BindingContainer, RepeaterItem)
            ' Copies the "Schrate" column. A null becomes an empty value.
            target.Value = System.Convert.ToString(container.DataItem("Schrate"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As HtmlInputHidden
            Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Despite the ID, this input is bound from "Actrate", not "Rate". The visible rate and
            ' hidRate can therefore hold different numbers for the same row.
            __ctrl.ID = "hidRate"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control31
            Return __ctrl
        End Function

        Public Sub __DataBinding__control31(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            container = CType(target.BindingContainer, RepeaterItem)
            ' Reads the "Actrate" column. That column must exist in every bound item alongside
            ' "Rate" and "Schrate".
            target.Value = System.Convert.ToString(container.DataItem("Actrate"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As HtmlInputHidden
            Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Carries the item's Rateedit value for the row.
            __ctrl.ID = "hidProrateedit"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control32
            Return __ctrl
        End Function

        Public Sub __DataBinding__control32(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            container = CType(target.BindingContainer, RepeaterItem)
            ' Copies the "Rateedit" column as a string, so a Boolean flag arrives as "True" or
            ' "False".
            target.Value = System.Convert.ToString(container.DataItem("Rateedit"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As HtmlTableCell
            ' Rate cell. Its children render in order: the visible rate, then the Schrate, Actrate
            ' and Rateedit hidden inputs.
            Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right;")
            Dim __ctrl1 As Label
            Dim __ctrl2, __ctrl3, __ctrl4 As HtmlInputHidden
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl1 = Me.__BuildControl__control29()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl2 = Me.__BuildControl__control30()
            __parser.AddParsedSubObject(__ctrl2)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl3 = Me.__BuildControl__control31()
            __parser.AddParsedSubObject(__ctrl3)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl4 = Me.__BuildControl__control32()
            __parser.AddParsedSubObject(__ctrl4)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As Label
            Dim __ctrl As Label = New Label()
            __ctrl.ApplyStyleSheetSkin(Me)
            ' Visible discount percentage, bound from the "Disc%" column. The original percentage
            ' is kept separately in hidDiscper.
            __ctrl.ID = "lbldicper"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control34
            Return __ctrl
        End Function

        Public Sub __DataBinding__control34(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As Label = CType(sender, Label)
            container = CType(target.BindingContainer, RepeaterItem)
            ' The column name includes the percent sign, so the bound data must expose a column
            ' named exactly "Disc%".
            target.Text = System.Convert.ToString(container.DataItem("Disc%"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As HtmlInputHidden
            Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Holds the item's original discount percentage. It posts back even if the visible
            ' discount text differs.
            __ctrl.ID = "hidDiscper"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control35
            Return __ctrl
        End Function

        Public Sub __DataBinding__control35(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            container = CType(target.BindingContainer, RepeaterItem)
            ' Bound from "OrgDisc%", not "Disc%". When a row's discount has been changed, the
            ' label and this input hold different values.
            target.Value = System.Convert.ToString(container.DataItem("OrgDisc%"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As HtmlTableCell
            ' Discount cell. It holds the visible percentage followed by the hidden original
            ' percentage.
            Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right;")
            Dim __ctrl1 As Label
            Dim __ctrl2 As HtmlInputHidden
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl1 = Me.__BuildControl__control34()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            __ctrl2 = Me.__BuildControl__control35()
            __parser.AddParsedSubObject(__ctrl2)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As Label
            Dim __ctrl As Label = New Label()
            __ctrl.ApplyStyleSheetSkin(Me)
            ' Label for the row's discount amount, with the theme skin applied before its ID is
            ' set.
            __ctrl.ID = "lbldisamt"
            ' As with the other row labels, its text is set only when data binding runs for the
            ' RepeaterItem that contains it.
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control37
            Return __ctrl
        End Function

    End Class
End Namespace
