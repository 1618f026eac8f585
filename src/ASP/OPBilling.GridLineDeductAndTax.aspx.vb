Option Explicit On


Namespace ASP
Partial Public Class op_opbilling_aspx
    Inherits Global.OP_OPBilling

    Public Sub __DataBinding__control37(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.WebControls.Label = CType(sender, System.Web.UI.WebControls.Label)
        ' BindingContainer has to be a RepeaterItem for this cast to work. If the label were moved
        ' into another kind of templated control, the cast would throw InvalidCastException when
        ' binding runs, not when the page is built.
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' DataItem is typed Object, so the ("DiscAmt") lookup is late-bound and resolved at run
        ' time against whatever row object the repeater holds. A misspelled key fails only once
        ' binding runs. Convert.ToString returns an empty string for Nothing and for DBNull. It
        ' formats numbers with the current thread culture, so 1234.5 shows as "1234,5" under a
        ' culture whose decimal separator is a comma.
        target.Text = System.Convert.ToString(container.DataItem("DiscAmt"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Builds a right-aligned td that wraps the DiscAmt label. The cell is returned with no parent,
    ''' so the caller decides which row template it joins.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control36() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim cell As New System.Web.UI.HtmlControls.HtmlTableCell("td")
        ' Written as a plain attribute string. Right alignment lines up the amounts in this
        ' column.
        CType(cell, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: right;")
        Dim parser As System.Web.UI.IParserAccessor = cell
        ' The whitespace literals only reproduce indentation in the rendered HTML, but they are
        ' real child controls. Adding or removing one shifts the label's index within
        ' cell.Controls for anything that finds it by position.
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ' The label comes from its own builder, which owns its ID and its DataBinding wiring. This
        ' cell only fixes where the label sits.
        Dim label As System.Web.UI.WebControls.Label = __BuildControl__control37()
        ' AddParsedSubObject appends to the cell's Controls, so the call order is the render
        ' order: whitespace, label, whitespace.
        parser.AddParsedSubObject(label)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        Return cell
    End Function

    ''' <summary>
    ''' Creates the label that shows NetAmt, following the same pattern as the other per-row labels.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control39() As System.Web.UI.WebControls.Label
        Dim label As New System.Web.UI.WebControls.Label()
        ' The theme's stylesheet skin is applied first. Properties assigned afterwards therefore
        ' override the skin values rather than being overwritten by them.
        label.ApplyStyleSheetSkin(Me)
        ' RepeaterItem is a naming container, so this ID only has to be unique within one row.
        ' Every row gets its own lblnetamt with a distinct client ID, and server code has to look
        ' it up per item.
        label.ID = "lblnetamt"
        ' The value is pulled only when DataBind runs on the item. On a postback without
        ' rebinding, the label keeps the Text that view state restores.
        AddHandler label.DataBinding, AddressOf Me.__DataBinding__control39
        Return label
    End Function

    ''' <summary>
    ''' Copies NetAmt into the label. A Nothing or DBNull value shows as an empty label.
    ''' </summary>
    Public Sub __DataBinding__control39(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.WebControls.Label = CType(sender, System.Web.UI.WebControls.Label)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Text = System.Convert.ToString(container.DataItem("NetAmt"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Right-aligned cell for the NetAmt label, with the same three children in the same order as
    ''' the DiscAmt cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control38() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim cell As New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(cell, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: right;")
        Dim parser As System.Web.UI.IParserAccessor = cell
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim label As System.Web.UI.WebControls.Label = __BuildControl__control39()
        parser.AddParsedSubObject(label)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        Return cell
    End Function

    ''' <summary>
    ''' Label for the Ded% column, shown next to a hidden input that carries a separate column.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control41() As System.Web.UI.WebControls.Label
        Dim label As New System.Web.UI.WebControls.Label()
        label.ApplyStyleSheetSkin(Me)
        label.ID = "lbldeduper"
        AddHandler label.DataBinding, AddressOf Me.__DataBinding__control41
        Return label
    End Function

    ''' <summary>
    ''' The percent sign is part of the column key, not a format specifier. The text is whatever
    ''' Convert.ToString produces for the stored value, with no % appended.
    ''' </summary>
    Public Sub __DataBinding__control41(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.WebControls.Label = CType(sender, System.Web.UI.WebControls.Label)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Text = System.Convert.ToString(container.DataItem("Ded%"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Hidden input paired with lbldeduper. It binds OrgDed%, a different column from the displayed
    ''' Ded%, so each row carries both values and posts OrgDed% with the form.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control42() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim hidden As New System.Web.UI.HtmlControls.HtmlInputHidden()
        CType(hidden, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        ' The posted field name is built from the item's naming path, so each row's hidDeductper
        ' arrives as a separate form value.
        hidden.ID = "hidDeductper"
        AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control42
        Return hidden
    End Function

    ''' <summary>
    ''' Sets Value rather than Text, because Value is what the input renders and posts. A Nothing or
    ''' DBNull OrgDed% becomes an empty string.
    ''' </summary>
    Public Sub __DataBinding__control42(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("OrgDed%"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Deduction-percentage cell: literal, label, literal, hidden input, literal. That makes five
    ''' children, in that order.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control40() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim cell As New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(cell, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: right;")
        Dim parser As System.Web.UI.IParserAccessor = cell
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim label As System.Web.UI.WebControls.Label = __BuildControl__control41()
        parser.AddParsedSubObject(label)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim hidden As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control42()
        parser.AddParsedSubObject(hidden)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        Return cell
    End Function

    ''' <summary>
    ''' Label for the Deduct amount.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control44() As System.Web.UI.WebControls.Label
        Dim label As New System.Web.UI.WebControls.Label()
        label.ApplyStyleSheetSkin(Me)
        label.ID = "lbldeduct"
        AddHandler label.DataBinding, AddressOf Me.__DataBinding__control44
        Return label
    End Function

    ''' <summary>
    ''' Deduct goes to the visible label. Its hidden partner binds OrgDeduct, matching the
    ''' display/post pairing used for the percentage.
    ''' </summary>
    Public Sub __DataBinding__control44(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.WebControls.Label = CType(sender, System.Web.UI.WebControls.Label)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Text = System.Convert.ToString(container.DataItem("Deduct"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Hidden input hidDeductamt, placed in the same cell as lbldeduct.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control45() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim hidden As New System.Web.UI.HtmlControls.HtmlInputHidden()
        CType(hidden, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hidDeductamt"
        AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control45
        Return hidden
    End Function

    ''' <summary>
    ''' Fills hidDeductamt from OrgDeduct rather than from the Deduct value the label shows.
    ''' </summary>
    Public Sub __DataBinding__control45(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' The number is written with the current culture. Server code reading it back on postback
        ' has to parse with the same culture, or the decimal separator will not round-trip (for
        ' example "12,5" parsed under a dot-decimal culture).
        target.Value = System.Convert.ToString(container.DataItem("OrgDeduct"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Deduction-amount cell, with the same five-child layout as the deduction-percentage cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control43() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim cell As New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(cell, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: right;")
        Dim parser As System.Web.UI.IParserAccessor = cell
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim label As System.Web.UI.WebControls.Label = __BuildControl__control44()
        parser.AddParsedSubObject(label)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim hidden As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control45()
        parser.AddParsedSubObject(hidden)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        Return cell
    End Function

    ''' <summary>
    ''' Label for the Co% column.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control47() As System.Web.UI.WebControls.Label
        Dim label As New System.Web.UI.WebControls.Label()
        label.ApplyStyleSheetSkin(Me)
        label.ID = "lblcoper"
        AddHandler label.DataBinding, AddressOf Me.__DataBinding__control47
        Return label
    End Function

    Public Sub __DataBinding__control47(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.WebControls.Label = CType(sender, System.Web.UI.WebControls.Label)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' Displays Co%. As with Ded%, the percent sign belongs to the key.
        target.Text = System.Convert.ToString(container.DataItem("Co%"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Hidden input hidCopayper, which carries OrgCo% alongside the displayed Co%.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control48() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim hidden As New System.Web.UI.HtmlControls.HtmlInputHidden()
        CType(hidden, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hidCopayper"
        AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control48
        Return hidden
    End Function

    ''' <summary>
    ''' Fills hidCopayper from OrgCo%. Empty when the value is Nothing or DBNull.
    ''' </summary>
    Public Sub __DataBinding__control48(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("OrgCo%"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Co-pay percentage cell: label and hidden input with whitespace between them, five children
    ''' in all.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control46() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim cell As New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(cell, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: right;")
        Dim parser As System.Web.UI.IParserAccessor = cell
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim label As System.Web.UI.WebControls.Label = __BuildControl__control47()
        parser.AddParsedSubObject(label)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim hidden As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control48()
        parser.AddParsedSubObject(hidden)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        Return cell
    End Function

    ''' <summary>
    ''' Label for CoPayAmt. Unlike the percentage and deduction columns, it has no hidden partner.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control50() As System.Web.UI.WebControls.Label
        Dim label As New System.Web.UI.WebControls.Label()
        label.ApplyStyleSheetSkin(Me)
        label.ID = "lblcopay"
        AddHandler label.DataBinding, AddressOf Me.__DataBinding__control50
        Return label
    End Function

    Public Sub __DataBinding__control50(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.WebControls.Label = CType(sender, System.Web.UI.WebControls.Label)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' CoPayAmt appears only as label text. Because no input carries it, it is not part of the
        ' posted form data.
        target.Text = System.Convert.ToString(container.DataItem("CoPayAmt"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Co-pay amount cell, holding just the label between two literals, so three children.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control49() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim cell As New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(cell, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: right;")
        Dim parser As System.Web.UI.IParserAccessor = cell
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim label As System.Web.UI.WebControls.Label = __BuildControl__control50()
        parser.AddParsedSubObject(label)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        Return cell
    End Function

    ''' <summary>
    ''' Label1 shows the TaxDesc column. The generic ID must still be unique within each repeater
    ''' row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control52() As System.Web.UI.WebControls.Label
        Dim label As New System.Web.UI.WebControls.Label()
        label.ApplyStyleSheetSkin(Me)
        label.ID = "Label1"
        AddHandler label.DataBinding, AddressOf Me.__DataBinding__control52
        Return label
    End Function

    Public Sub __DataBinding__control52(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.WebControls.Label = CType(sender, System.Web.UI.WebControls.Label)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' TaxDesc also feeds hidItemTaxDesc, so the description is both shown and posted.
        target.Text = System.Convert.ToString(container.DataItem("TaxDesc"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Hidden copy of TaxDesc, posted with the form while Label1 only displays it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control53() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim hidden As New System.Web.UI.HtmlControls.HtmlInputHidden()
        CType(hidden, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hidItemTaxDesc"
        AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control53
        Return hidden
    End Function

    ''' <summary>
    ''' Reads the same TaxDesc key as Label1, so both stay equal after every bind.
    ''' </summary>
    Public Sub __DataBinding__control53(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("TaxDesc"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidItemTaxCode carries TaxCode. The code appears nowhere as visible text in this cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control54() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim hidden As New System.Web.UI.HtmlControls.HtmlInputHidden()
        CType(hidden, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hidItemTaxCode"
        AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control54
        Return hidden
    End Function

    ''' <summary>
    ''' Fills hidItemTaxCode from TaxCode. An absent key fails here at bind time.
    ''' </summary>
    Public Sub __DataBinding__control54(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("TaxCode"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidItemTaxPerc carries TaxPerc, the same column that Label2 displays in another cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control55() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim hidden As New System.Web.UI.HtmlControls.HtmlInputHidden()
        CType(hidden, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hidItemTaxPerc"
        AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control55
        Return hidden
    End Function

    ''' <summary>
    ''' Sets hidItemTaxPerc from TaxPerc, formatted with the current culture like the other numeric
    ''' fields.
    ''' </summary>
    Public Sub __DataBinding__control55(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("TaxPerc"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidItemTaxSplitPerc carries TaxSplitPerc.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control56() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim hidden As New System.Web.UI.HtmlControls.HtmlInputHidden()
        CType(hidden, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hidItemTaxSplitPerc"
        AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control56
        Return hidden
    End Function

    ''' <summary>
    ''' Fills hidItemTaxSplitPerc from TaxSplitPerc.
    ''' </summary>
    Public Sub __DataBinding__control56(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("TaxSplitPerc"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' The ID hidItemTaxAmount and the bound key TotTaxAmount differ. Renaming one does not rename
    ''' the other, so both must be kept in step by hand.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control57() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim hidden As New System.Web.UI.HtmlControls.HtmlInputHidden()
        CType(hidden, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hidItemTaxAmount"
        AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control57
        Return hidden
    End Function

    ''' <summary>
    ''' Fills hidItemTaxAmount from TotTaxAmount.
    ''' </summary>
    Public Sub __DataBinding__control57(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("TotTaxAmount"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidItemTaxCash carries TotTaxAmountCash. Its ID and key also differ.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control58() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim hidden As New System.Web.UI.HtmlControls.HtmlInputHidden()
        CType(hidden, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hidItemTaxCash"
        AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control58
        Return hidden
    End Function

    ''' <summary>
    ''' Fills hidItemTaxCash from TotTaxAmountCash.
    ''' </summary>
    Public Sub __DataBinding__control58(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("TotTaxAmountCash"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' hidItemTaxCredit carries TotTaxAmountCredit.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control59() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim hidden As New System.Web.UI.HtmlControls.HtmlInputHidden()
        CType(hidden, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hidItemTaxCredit"
        AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control59
        Return hidden
    End Function

    ''' <summary>
    ''' Fills hidItemTaxCredit from TotTaxAmountCredit. This is the last hidden field in the tax
    ''' cell.
    ''' </summary>
    Public Sub __DataBinding__control59(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("TotTaxAmountCredit"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Tax cell. It is left-aligned with padding, unlike the right-aligned amount cells, and holds
    ''' Label1 followed by seven hidden inputs: description, code, percentage, split percentage,
    ''' total, cash and credit. Whitespace literals sit before, between and after them, so the cell
    ''' has seventeen children.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control51() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim cell As New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(cell, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: left; padding-left: 5px;")
        ' The TaxClass class gives stylesheets or client script one hook to select every row's tax
        ' cell.
        CType(cell, System.Web.UI.IAttributeAccessor).SetAttribute("class", "TaxClass")
        Dim parser As System.Web.UI.IParserAccessor = cell
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ' Label1 comes first, so the description is the only visible text in the cell. The hidden
        ' inputs that follow render nothing visible.
        Dim label As System.Web.UI.WebControls.Label = __BuildControl__control52()
        parser.AddParsedSubObject(label)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        ' The call order below fixes the order of the seven hidden inputs in the rendered markup.
        Dim taxDescHidden As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control53()
        parser.AddParsedSubObject(taxDescHidden)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim taxCodeHidden As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control54()
        parser.AddParsedSubObject(taxCodeHidden)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim taxPercHidden As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control55()
        parser.AddParsedSubObject(taxPercHidden)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim taxSplitPercHidden As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control56()
        parser.AddParsedSubObject(taxSplitPercHidden)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim taxAmountHidden As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control57()
        parser.AddParsedSubObject(taxAmountHidden)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim taxCashHidden As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control58()
        parser.AddParsedSubObject(taxCashHidden)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim taxCreditHidden As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control59()
        parser.AddParsedSubObject(taxCreditHidden)
        ' This closing literal holds two line breaks, which keeps a blank line from the markup in
        ' the output.
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            " & vbCrLf & "                                        "))
        Return cell
    End Function

    ''' <summary>
    ''' Label2 shows TaxPerc as visible text.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control61() As System.Web.UI.WebControls.Label
        Dim label As New System.Web.UI.WebControls.Label()
        label.ApplyStyleSheetSkin(Me)
        label.ID = "Label2"
        AddHandler label.DataBinding, AddressOf Me.__DataBinding__control61
        Return label
    End Function

    ''' <summary>
    ''' Displays TaxPerc. hidItemTaxPerc holds the same value, so one copy is visible and the other
    ''' is posted.
    ''' </summary>
    Public Sub __DataBinding__control61(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As System.Web.UI.WebControls.Label = CType(sender, System.Web.UI.WebControls.Label)
        Dim container As System.Web.UI.WebControls.RepeaterItem = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' Follows the same empty-string and current-culture rules as every other binding handler.
        target.Text = System.Convert.ToString(container.DataItem("TaxPerc"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub
End Class
End Namespace
