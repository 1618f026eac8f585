' Builds, one cell at a time, the server controls for a row of a repeater on the billing page. The
' cells are two right-aligned tax cells, a discount authority cell, a discount category cell
' carrying a stack of hidden per-row flags, an insured and status cell, and an edit image button.
' Each cell builder creates its td, sets its attributes, calls the child builders and appends the
' children through IParserAccessor in render order, with whitespace literals in between. Each
' child builder gives its control a fixed ID and attaches a DataBinding handler. When the repeater
' item binds, that handler casts BindingContainer to RepeaterItem and copies one column of the
' row's DataItem into Text, ToolTip, Value, Enabled or CommandArgument, so these cells only work
' inside a Repeater item template whose data items accept a string column index.
Namespace ASP
Partial Public Class op_opbilling_aspx
    Inherits Global.OP_OPBilling

    ''' <summary>
    ''' Wraps the label returned by __BuildControl__control61 in a right-aligned td with class
    ''' TaxClass. The label sits between two whitespace literals, so the rendered markup keeps the
    ''' line breaks and indentation of the template around it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control60() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        ' Build control tree.

        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: right;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "TaxClass")
        Dim __ctrl1 As System.Web.UI.WebControls.Label

        ' AddParsedSubObject puts each child into the cell's Controls collection in call order, so
        ' the order of these calls is exactly the order the children render inside the td.
        Dim __parser As System.Web.UI.IParserAccessor = __ctrl


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))


        __ctrl1 = Me.__BuildControl__control61()
        __parser.AddParsedSubObject(__ctrl1)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                        "))


        Return __ctrl

    End Function

    ''' <summary>
    ''' Label3 gets no text at build time; its Text is filled only by __DataBinding__control63, so
    ''' the cell stays empty unless DataBind reaches this repeater item.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control63() As System.Web.UI.WebControls.Label

        Dim __ctrl As System.Web.UI.WebControls.Label

        __ctrl = New System.Web.UI.WebControls.Label
        ' ApplyStyleSheetSkin runs before the ID and the handler are set, so a stylesheet-theme
        ' skin is applied first and any property assigned to the control afterwards takes
        ' precedence over the skin.
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "Label3"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control63
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fills Label3 from the row's TotTaxAmount column each time the item is data-bound, so
    ''' rebinding the repeater refreshes the shown tax.
    ''' </summary>
    Public Sub __DataBinding__control63(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.WebControls.Label

        __ctrl = CType(sender, System.Web.UI.WebControls.Label)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        ' In a Repeater item template the BindingContainer is the RepeaterItem for the current
        ' row; if this label were placed under a different kind of binding container, this cast
        ' would throw InvalidCastException at bind time.
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' DataItem("TotTaxAmount") is a late-bound default-property lookup, so a wrong column name
        ' fails only when the row binds. No number format is applied: a decimal 1234.5 becomes
        ' "1234.5" or "1234,5" depending on the current culture's decimal separator, and DBNull
        ' becomes an empty string.
        __ctrl.Text = Convert.ToString(Container.DataItem("TotTaxAmount"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Same right-aligned TaxClass cell as __BuildControl__control60, but this one holds Label3, so
    ''' the two tax cells differ only in which label they wrap.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control62() As System.Web.UI.HtmlControls.HtmlTableCell

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        ' Build control tree.

        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: right;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "TaxClass")
        Dim __ctrl1 As System.Web.UI.WebControls.Label

        Dim __parser As System.Web.UI.IParserAccessor = __ctrl


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))


        __ctrl1 = Me.__BuildControl__control63()
        __parser.AddParsedSubObject(__ctrl1)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                        "))


        Return __ctrl

    End Function

    ''' <summary>
    ''' lbldisauth shows the row's DiscAuth value. Its CssClass is set after the skin is applied, so
    ''' it overrides any CssClass that the skin supplies.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As System.Web.UI.WebControls.Label

        Dim __ctrl As System.Web.UI.WebControls.Label

        __ctrl = New System.Web.UI.WebControls.Label
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "lbldisauth"
        __ctrl.CssClass = "spnPatientName"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control65
        Return __ctrl
    End Function

    Public Sub __DataBinding__control65(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.WebControls.Label

        __ctrl = CType(sender, System.Web.UI.WebControls.Label)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' ToolTip renders as the span's title attribute, so hovering shows the DiscAuth value as
        ' well; when the value is DBNull or empty, both ToolTip and Text are empty and no title
        ' attribute is rendered.
        __ctrl.ToolTip = Convert.ToString(Container.DataItem("DiscAuth"), System.Globalization.CultureInfo.CurrentCulture)

        __ctrl.Text = Convert.ToString(Container.DataItem("DiscAuth"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidDcAuthCode carries the row's DiscAuthCode beside the displayed authority text, so the
    ''' code posts back with the form while the label shows DiscAuth. Each RepeaterItem is a naming
    ''' container, so every row renders this ID with its own item prefix, and server code has to
    ''' look it up within the item.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control66() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidDcAuthCode"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control66
        Return __ctrl
    End Function

    Public Sub __DataBinding__control66(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' Value becomes the input's posted value, so after a postback the server reads whatever
        ' the browser submitted for this row's input, not necessarily what was bound here; DBNull
        ' binds as an empty string.
        __ctrl.Value = Convert.ToString(Container.DataItem("DiscAuthCode"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Builds the discount authority cell, padded 10px on the left, holding lbldisauth followed by
    ''' hidDcAuthCode. Keeping both in one td ties the shown authority text and its code to the same
    ''' row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control64() As System.Web.UI.HtmlControls.HtmlTableCell

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        ' Build control tree.

        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "white-space: inherit;padding-left: 10px;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "fixedtable")
        Dim __ctrl1 As System.Web.UI.WebControls.Label

        Dim __parser As System.Web.UI.IParserAccessor = __ctrl


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))


        __ctrl1 = Me.__BuildControl__control65()
        __parser.AddParsedSubObject(__ctrl1)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))

        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl2 = Me.__BuildControl__control66()
        __parser.AddParsedSubObject(__ctrl2)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                        "))


        Return __ctrl

    End Function

    ''' <summary>
    ''' lbldiscateg shows the row's DiscountCategory and uses the same CssClass as lbldisauth, set
    ''' after the skin so it takes precedence.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control68() As System.Web.UI.WebControls.Label

        Dim __ctrl As System.Web.UI.WebControls.Label

        __ctrl = New System.Web.UI.WebControls.Label
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "lbldiscateg"
        __ctrl.CssClass = "spnPatientName"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control68
        Return __ctrl
    End Function

    Public Sub __DataBinding__control68(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.WebControls.Label

        __ctrl = CType(sender, System.Web.UI.WebControls.Label)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' Both ToolTip and Text take the same DiscountCategory string, so the category is also
        ' available as the title on hover; an empty value leaves both blank.
        __ctrl.ToolTip = Convert.ToString(Container.DataItem("DiscountCategory"), System.Globalization.CultureInfo.CurrentCulture)

        __ctrl.Text = Convert.ToString(Container.DataItem("DiscountCategory"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidDiscCtegoryCode holds the row's DiscountCategoryCode next to the category text, so the
    ''' code posts back per row while the label shows the display value.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control69() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidDiscCtegoryCode"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control69
        Return __ctrl
    End Function

    Public Sub __DataBinding__control69(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        __ctrl.Value = Convert.ToString(Container.DataItem("DiscountCategoryCode"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidSavd posts back the row's Saved column. Like the other hidden inputs here, it takes the
    ''' value as bound text, with no check or mapping of what the column holds.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control70() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidSavd"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control70
        Return __ctrl
    End Function

    Public Sub __DataBinding__control70(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' The value is whatever text the Saved column converts to: a Boolean column gives "True"
        ' or "False", while a character column passes through unchanged. Code reading hidSavd
        ' therefore has to expect the data source's own representation.
        __ctrl.Value = Convert.ToString(Container.DataItem("Saved"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidRemovd posts back the row's Removed column as text, bound the same way as hidSavd.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control71() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidRemovd"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control71
        Return __ctrl
    End Function

    Public Sub __DataBinding__control71(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        __ctrl.Value = Convert.ToString(Container.DataItem("Removed"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidEditd posts back the row's Edited column as text, bound the same way as hidSavd.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control72() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidEditd"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control72
        Return __ctrl
    End Function

    Public Sub __DataBinding__control72(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        __ctrl.Value = Convert.ToString(Container.DataItem("Edited"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidRPCCNT carries the RPC_CNT column. A numeric column is formatted with the current
    ''' culture, so reading it back as a number should use the same culture.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control73() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidRPCCNT"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control73
        Return __ctrl
    End Function

    Public Sub __DataBinding__control73(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        __ctrl.Value = Convert.ToString(Container.DataItem("RPC_CNT"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidRPCCODE carries the RPC_CODE column as text for the row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control74() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidRPCCODE"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control74
        Return __ctrl
    End Function

    Public Sub __DataBinding__control74(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        __ctrl.Value = Convert.ToString(Container.DataItem("RPC_CODE"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidBasedOn is bound from the OrgBasedOn column, not from a column named BasedOn, so renaming
    ''' either side has to keep this mapping.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control75() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidBasedOn"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control75
        Return __ctrl
    End Function

    Public Sub __DataBinding__control75(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        __ctrl.Value = Convert.ToString(Container.DataItem("OrgBasedOn"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidApproval carries the Approval column; its inline width style is kept as an attribute and
    ''' rendered with the input.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control76() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidApproval"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 5px")
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control76
        Return __ctrl
    End Function

    Public Sub __DataBinding__control76(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        __ctrl.Value = Convert.ToString(Container.DataItem("Approval"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Builds the discount category cell: lbldiscateg, then eight hidden inputs in a fixed order
    ''' (category code, Saved, Removed, Edited, RPC_CNT, RPC_CODE, OrgBasedOn, Approval). Every one
    ''' of them sits in this td, so each row posts back its full set of flags with the form.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control67() As System.Web.UI.HtmlControls.HtmlTableCell

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        ' Build control tree.

        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "white-space: inherit;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "fixedtable")
        Dim __ctrl1 As System.Web.UI.WebControls.Label

        Dim __parser As System.Web.UI.IParserAccessor = __ctrl


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))


        ' Each child builder is called once per cell build, so every repeater item gets its own
        ' label and hidden-input instances rather than sharing controls across rows.
        __ctrl1 = Me.__BuildControl__control68()
        __parser.AddParsedSubObject(__ctrl1)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))

        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl2 = Me.__BuildControl__control69()
        __parser.AddParsedSubObject(__ctrl2)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))

        Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl3 = Me.__BuildControl__control70()
        __parser.AddParsedSubObject(__ctrl3)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))

        Dim __ctrl4 As System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl4 = Me.__BuildControl__control71()
        __parser.AddParsedSubObject(__ctrl4)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))

        Dim __ctrl5 As System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl5 = Me.__BuildControl__control72()
        __parser.AddParsedSubObject(__ctrl5)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))

        Dim __ctrl6 As System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl6 = Me.__BuildControl__control73()
        __parser.AddParsedSubObject(__ctrl6)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))

        Dim __ctrl7 As System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl7 = Me.__BuildControl__control74()
        __parser.AddParsedSubObject(__ctrl7)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))

        Dim __ctrl8 As System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl8 = Me.__BuildControl__control75()
        __parser.AddParsedSubObject(__ctrl8)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))

        Dim __ctrl9 As System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl9 = Me.__BuildControl__control76()
        __parser.AddParsedSubObject(__ctrl9)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                        "))


        Return __ctrl

    End Function

    ''' <summary>
    ''' A DataBoundLiteralControl with two static strings and one data-bound slot renders static 0,
    ''' then bound 0, then static 1. The insured icon therefore lands between two whitespace runs,
    ''' which needs less overhead than full controls.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control78() As System.Web.UI.DataBoundLiteralControl

        Dim __ctrl As System.Web.UI.DataBoundLiteralControl

        __ctrl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        __ctrl.SetStaticString(0, "" & ChrW(13) & ChrW(10) & "                                            ")
        __ctrl.SetStaticString(1, "" & ChrW(13) & ChrW(10) & "                                            ")

        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control78
        Return __ctrl
    End Function

    Public Sub __DataBind__control78(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.DataBoundLiteralControl

        __ctrl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' A row whose Insured is exactly "N" gets an empty string; any other value, such as "Y" or
        ' "", gets the umbrella img tag. The tag text is written into the page as-is, so it
        ' renders as markup, and the comparison is late-bound because DataItem returns Object.
        __ctrl.SetDataBoundString(0, Convert.ToString(IIf(Container.DataItem("Insured") = "N", "", "<img src='../Img/Umbrella.png' alt='' title='Insured' class='' style='padding: 0px;cursor: pointer;'>"), System.Globalization.CultureInfo.CurrentCulture))


    End Sub

    ''' <summary>
    ''' hidInsur posts back the raw Insured value, so server code can read the row's flag directly
    ''' instead of working it out from whether the icon rendered.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control79() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidInsur"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control79
        Return __ctrl
    End Function

    Public Sub __DataBinding__control79(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        __ctrl.Value = Convert.ToString(Container.DataItem("Insured"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control80() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        ' hidStatus carries the row's Status column as text in the same cell as the insured flag.
        __ctrl.ID = "hidStatus"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control80
        Return __ctrl
    End Function

    Public Sub __DataBinding__control80(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        __ctrl.Value = Convert.ToString(Container.DataItem("Status"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Builds the insured and status cell. It sets both the align attribute and an inline
    ''' text-align: center; browsers let the CSS style win over the presentational attribute, so the
    ''' content is centred, and the empty class renders as class="".
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control77() As System.Web.UI.HtmlControls.HtmlTableCell

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        ' Build control tree.

        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("td")
        __ctrl.Align = "left"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: center;")

        ' The literal is built before the parser is obtained but is still added first, so the icon
        ' renders ahead of the hidden inputs. No separate leading whitespace literal is needed
        ' because the literal's own first static string supplies it.
        Dim __ctrl1 As System.Web.UI.DataBoundLiteralControl = Me.__BuildControl__control78()
        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __parser As System.Web.UI.IParserAccessor = __ctrl


        __parser.AddParsedSubObject(__ctrl1)


        __ctrl2 = Me.__BuildControl__control79()
        __parser.AddParsedSubObject(__ctrl2)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                            "))

        Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl3 = Me.__BuildControl__control80()
        __parser.AddParsedSubObject(__ctrl3)


        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("" & ChrW(13) & ChrW(10) & "                                        "))


        Return __ctrl

    End Function

    ''' <summary>
    ''' ImageButton1 is the row's edit button. A click raises its Command event, which bubbles to
    ''' the Repeater as ItemCommand carrying CommandName EditRow and the row's ItemSlno.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control82() As System.Web.UI.WebControls.ImageButton

        Dim __ctrl As System.Web.UI.WebControls.ImageButton

        __ctrl = New System.Web.UI.WebControls.ImageButton
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "ImageButton1"
        __ctrl.ImageUrl = "../Img/Edit.png"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "padding: 0px; box-sizing: border-box; margin-top: 0px;")
        ' Handlers of the repeater's ItemCommand must test CommandName for EditRow, because every
        ' command button in the item bubbles through that same event.
        __ctrl.CommandName = "EditRow"
        __ctrl.CssClass = "NewButton todisable"
        __ctrl.ToolTip = "Edit Item"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control82
        Return __ctrl
    End Function

    Public Sub __DataBinding__control82(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim __ctrl As System.Web.UI.WebControls.ImageButton

        __ctrl = CType(sender, System.Web.UI.WebControls.ImageButton)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' Any Show value other than "Y", a null included, disables the button. A disabled
        ' ImageButton renders with the disabled attribute, so the browser does not post a click
        ' for that row.
        __ctrl.Enabled = IIf(Convert.ToString(Container.DataItem("Show")) = "Y", True, False)

        ' CommandArgument is the ItemSlno as text; for example, ItemSlno 3 arrives as "3", and a
        ' DBNull ItemSlno arrives as "", which a numeric parse of the argument would reject.
        __ctrl.CommandArgument = Convert.ToString(Container.DataItem("ItemSlno"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidShow is built like the other hidden inputs: fixed ID, an inline width style, and a
    ''' DataBinding handler attached before the control is returned.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control83() As System.Web.UI.HtmlControls.HtmlInputHidden

        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidShow"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 5px")
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control83
        Return __ctrl
    End Function

End Class

End Namespace
