' Builds part of the server-side control tree for a billing grid: the cells that hold each
' repeater row's delete controls, a table row with the ID rwSeleceted whose cells are assembled in
' a fixed order, and the text and hidden inputs used to enter a procedure line. Each builder
' creates one control, sets its ID, CSS classes, inline style and client-side script attributes,
' and returns it, and a parent builder attaches it through AddParsedSubObject or a cell
' collection's Add. Per-row values arrive late. DataBinding handlers read the RepeaterItem's
' DataItem fields Show and ItemSlno only when the repeater binds, so those controls carry row data
' only after binding has run. The inputs set TemplateControl to Me, which ties them to this page.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
Partial Public Class op_opbilling_aspx
    Inherits Global.OP_OPBilling

#Region "Delete Row in Footer Procedure List"

    ''' <summary>
    ''' Runs when the enclosing repeater item binds and copies the item's Show field into the hidden
    ''' input, so each rendered row carries its Show flag to the browser and back on postback. The
    ''' sender must be an HtmlInputHidden whose BindingContainer is a RepeaterItem; any other
    ''' container makes the CType cast throw InvalidCastException.
    ''' </summary>
    Public Sub __DataBinding__control83(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        ' BindingContainer is the RepeaterItem currently being bound, and its DataItem is the row
        ' object for that item. DataItem is only set during data binding, which is why this lookup
        ' lives in the DataBinding handler and not in the builder.
        Dim Container As System.Web.UI.WebControls.RepeaterItem = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' A DBNull or missing-value Show converts to an empty string instead of throwing, so such
        ' a row gets an empty hidden value. The text is formatted with the current culture.
        __ctrl.Value = Convert.ToString(Container.DataItem("Show"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Builds a centered table cell containing the image button from __BuildControl__control82
    ''' followed by the hidden Show input from __BuildControl__control83. The literal controls
    ''' around them only reproduce the markup's line breaks and indentation in the output HTML.
    ''' </summary>
    Private Function __BuildControl__control81() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: center;")
        ' Children are appended through IParserAccessor in render order, so moving these calls
        ' reorders the cell's HTML. They also change the child indexes of anything that looks
        ' controls up by position.
        Dim __parser As System.Web.UI.IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim ctrl2 As System.Web.UI.WebControls.ImageButton = __BuildControl__control82
        __parser.AddParsedSubObject(ctrl2)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim ctrl3 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control83
        __parser.AddParsedSubObject(ctrl3)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds the per-row delete button. Every repeater item gets its own imgDelete, and because
    ''' RepeaterItem is a naming container, the rendered client IDs stay distinct across rows.
    ''' </summary>
    Private Function __BuildControl__control85() As System.Web.UI.WebControls.ImageButton
        Dim __ctrl As New System.Web.UI.WebControls.ImageButton
        ' The page's stylesheet theme is applied first, so the properties set explicitly below
        ' override any skin values for this button.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "imgDelete"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("title", "Clear")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "padding: 1px; cursor: pointer; box-sizing: border-box; margin-top: 0px;")
        __ctrl.CssClass = "NewButton todisable"
        __ctrl.ImageUrl = "../Img/Clear.png"
        __ctrl.ToolTip = "Delete Row"
        ' A click posts back and raises a Command with CommandName DeleteRow. ASP.NET bubbles that
        ' through the RepeaterItem to the Repeater's ItemCommand event, and the row is identified
        ' by the CommandArgument that is filled in at binding time.
        __ctrl.CommandName = "DeleteRow"
        ' The handler is attached when the control is built, so Enabled and CommandArgument get
        ' their values only when the item's DataBind runs. Until then the button keeps its default
        ' enabled state and an empty argument.
        AddHandler __ctrl.DataBinding, New System.EventHandler(AddressOf Me.__DataBinding__control85)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fills the delete button from the current data item. Example: a row with Show = "Y" and
    ''' ItemSlno = 3 renders an enabled button whose postback carries CommandArgument "3". A row
    ''' with Show = "N" renders disabled but still carries "3".
    ''' </summary>
    Public Sub __DataBinding__control85(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim __ctrl As System.Web.UI.WebControls.ImageButton = CType(sender, System.Web.UI.WebControls.ImageButton)
        Dim Container As System.Web.UI.WebControls.RepeaterItem = CType(__ctrl.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' The button is enabled only when the row's Show value equals "Y". Any other value,
        ' including an empty one or a null, renders the row's delete button disabled, so such rows
        ' cannot raise DeleteRow.
        __ctrl.Enabled = CType(IIf(Convert.ToString(Container.DataItem("Show")) = "Y", True, False), Boolean)
        ' ItemSlno is stored as text in the culture-aware format. A DBNull ItemSlno yields an
        ' empty CommandArgument, so any code reading DeleteRow receives no row number for that
        ' item.
        __ctrl.CommandArgument = Convert.ToString(Container.DataItem("ItemSlno"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Builds the last cell of a row, which holds only the delete button from
    ''' __BuildControl__control85 between two whitespace literals.
    ''' </summary>
    Private Function __BuildControl__control84() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlTableCell("td")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: center;")
        Dim __parser As System.Web.UI.IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim ctrl4 As System.Web.UI.WebControls.ImageButton = __BuildControl__control85
        __parser.AddParsedSubObject(ctrl4)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        Return __ctrl
    End Function
#End Region

#Region "Footer Procedure"

    ''' <summary>
    ''' Fills a row's cell collection in a fixed order. Each builder returns one HtmlTableCell, and
    ''' its position in this sequence is its column position, so inserting, removing or moving a
    ''' call shifts every later column. The sequence adds 21 cells in total.
    ''' </summary>
    Private Sub __BuildControl__control14(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableCellCollection)


        Dim ctrl2 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control15
        __ctrl.Add(ctrl2)
        Dim ctrl4 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control17
        __ctrl.Add(ctrl4)
        Dim ctrl7 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control19
        __ctrl.Add(ctrl7)
        Dim ctrl16 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control23
        __ctrl.Add(ctrl16)
        Dim ctrl17 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control26
        __ctrl.Add(ctrl17)
        Dim ctrl20 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control28
        __ctrl.Add(ctrl20)
        Dim ctrl21 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control33
        __ctrl.Add(ctrl21)
        Dim ctrl29 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control36
        __ctrl.Add(ctrl29)
        Dim ctrl31 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control38
        __ctrl.Add(ctrl31)
        Dim ctrl36 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control40
        __ctrl.Add(ctrl36)
        Dim ctrl37 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control43
        __ctrl.Add(ctrl37)
        Dim ctrl43 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control46
        __ctrl.Add(ctrl43)
        Dim ctrl47 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control49
        __ctrl.Add(ctrl47)
        Dim ctrl48 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control51
        __ctrl.Add(ctrl48)
        Dim ctrl62 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control60
        __ctrl.Add(ctrl62)
        Dim ctrl64 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control62
        __ctrl.Add(ctrl64)
        Dim ctrl76 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control64
        __ctrl.Add(ctrl76)
        Dim ctrl77 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control67
        __ctrl.Add(ctrl77)
        Dim ctrl81 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control77
        __ctrl.Add(ctrl81)
        ' The final two columns are the cells built in this file: first the image button with the
        ' hidden Show input, then the delete button cell.
        Dim ctrl82 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control81
        __ctrl.Add(ctrl82)
        Dim ctrl83 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control84
        __ctrl.Add(ctrl83)
    End Sub
    ''' <summary>
    ''' Creates the row with the ID rwSeleceted, sets this page as its TemplateControl, and fills
    ''' its cells before returning it to __BuildControl__control12.
    ''' </summary>
    Private Function __BuildControl__control13() As System.Web.UI.HtmlControls.HtmlTableRow
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlTableRow
        __ctrl.TemplateControl = Me
        __ctrl.ID = "rwSeleceted"


        ' The row's own Cells collection is handed to __BuildControl__control14, so that builder
        ' adds its cells directly into this row instance.
        __BuildControl__control14(__ctrl.Cells)

        Return __ctrl
    End Function
    ''' <summary>
    ''' Attaches the row to a caller-supplied parent control, surrounded by whitespace literals.
    ''' Every System.Web.UI.Control implements IParserAccessor, so any container control can be
    ''' passed, and the row becomes its child in the order added here.
    ''' </summary>
    Private Sub __BuildControl__control12(ByVal __ctrl As System.Web.UI.Control)

        Dim __parser As System.Web.UI.IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                    "))
        Dim ctrl12 As System.Web.UI.HtmlControls.HtmlTableRow = __BuildControl__control13
        __parser.AddParsedSubObject(ctrl12)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                "))

    End Sub
    ''' <summary>
    ''' Builds the alias text input, which starts empty. It carries todisable but not Mandatory, and
    ''' autocomplete off keeps the browser from suggesting previously typed values.
    ''' </summary>
    Private Function __BuildControl__control87() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtAlias"
        __ctrl.Value = ""
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "input_allocate4 todisable")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")

        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the procedure text input, marked Mandatory. Unlike the alias input it sets no initial
    ''' Value, so it renders without a value attribute until one is set in code or posted back.
    ''' </summary>
    Private Function __BuildControl__control88() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "TxtProcedurelist"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "input_allocate4 Mandatory todisable")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function
    ''' <summary>
    ''' Hidden inputs such as this one are created empty. They render nothing visible and post back
    ''' whatever value the page places in them.
    ''' </summary>
    Private Function __BuildControl__control89() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootprocedureCode"
        Return __ctrl
    End Function
    Private Function __BuildControl__control90() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootprocedureAllowZeroRate"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the doctor text input, which starts empty and is marked Mandatory like the procedure
    ''' field. It pairs with the hidden hidFootDoCode built next.
    ''' </summary>
    Private Function __BuildControl__control91() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtproDoctor"
        __ctrl.Value = ""
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "input_allocate4 Mandatory todisable")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function
    Private Function __BuildControl__control92() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootDoCode"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the units input, which starts at "0". onfocus selects the whole value so typing
    ''' replaces it instead of appending. onkeypress returns NumbersOnly(event), so a false result
    ''' from that script cancels the keystroke.
    ''' </summary>
    Private Function __BuildControl__control93() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtUnits"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onfocus", "this.select();")
        __ctrl.Value = "0"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "input_allocate3 Mandatory todisable")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box; text-align: right;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds the rate input, which starts at "0.00" and shares the focus-select and numeric
    ''' keypress behavior. It is the only Mandatory field that also carries txtAmount, a class it
    ''' shares with the discount, net, deduction and co-payment amount fields.
    ''' </summary>
    Private Function __BuildControl__control94() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtRate"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onfocus", "this.select();")
        __ctrl.Value = "0.00"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "input_allocate3 Mandatory todisable txtAmount")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box; text-align: right;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function
    ''' <summary>
    ''' The inline width has no visible effect, because a hidden input is not drawn. The same holds
    ''' for the other hidden inputs with a width style below.
    ''' </summary>
    Private Function __BuildControl__control95() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootSchrate"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 15px")
        Return __ctrl
    End Function
    Private Function __BuildControl__control96() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootactrate"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 15px")
        Return __ctrl
    End Function
    Private Function __BuildControl__control97() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootprorateedit"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 15px")
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds the discount percentage input, which starts at "0.00". The percentage fields
    ''' (discount, deduction, co-payment) carry txtAmountDis instead of txtAmount, which groups them
    ''' apart from the amount fields for anything that selects by class.
    ''' </summary>
    Private Function __BuildControl__control98() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onfocus", "this.select();")
        __ctrl.ID = "txtDiscPercentage"
        __ctrl.Value = "0.00"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "input_allocate4 todisable txtAmountDis")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box; text-align: right;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function
    Private Function __BuildControl__control99() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootDiscper"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 15px")
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds the discount amount input, which starts at "0.00" and takes only digits through
    ''' NumbersOnly. It carries txtAmount with input_allocate4, while txtDeduct and
    ''' txtCopaymentAmount carry txtAmount without input_allocate4.
    ''' </summary>
    Private Function __BuildControl__control100() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onfocus", "this.select();")
        __ctrl.ID = "txtDiscAmount"
        __ctrl.Value = "0.00"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "input_allocate4 todisable txtAmount")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box; text-align: right;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds the net amount field. It is readonly rather than disabled, so the browser blocks
    ''' typing into it but still includes its value in the posted form.
    ''' </summary>
    Private Function __BuildControl__control101() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtNetAmount"
        __ctrl.Value = "0.00"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("readonly", "readonly")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box; text-align: right;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "todisable txtAmount")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the deduction percentage input. It follows the same pattern as the discount
    ''' percentage: it starts at "0.00", selects its text on focus, filters keys through
    ''' NumbersOnly, and is grouped by txtAmountDis.
    ''' </summary>
    Private Function __BuildControl__control102() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onfocus", "this.select();")
        __ctrl.ID = "txtDeductPerc"
        __ctrl.Value = "0.00"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "input_allocate4 todisable txtAmountDis")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box; text-align: right;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function
    Private Function __BuildControl__control103() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootDeductper"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 15px")
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds a hidden input with no style attribute, unlike most of the other hidden footer
    ''' fields.
    ''' </summary>
    Private Function __BuildControl__control104() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootBasedOn"
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds a hidden input whose width style is 5px rather than the 15px used by the other hidden
    ''' footer fields. Like those, the width has no visible effect.
    ''' </summary>
    Private Function __BuildControl__control105() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootApproval"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 5px")
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds the deduction amount input. Like the net and co-payment amounts, it has only
    ''' todisable and txtAmount as classes, without input_allocate4, and it starts at "0.00".
    ''' </summary>
    Private Function __BuildControl__control106() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onfocus", "this.select();")
        __ctrl.ID = "txtDeduct"
        __ctrl.Value = "0.00"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box; text-align: right;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "todisable txtAmount")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function

    Private Function __BuildControl__control107() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootDeductamt"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 15px")
        Return __ctrl
    End Function
    Private Function __BuildControl__control108() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootStatus"
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds the co-payment percentage input, which follows the percentage pattern: it starts at
    ''' "0.00", carries txtAmountDis, and filters keys through NumbersOnly.
    ''' </summary>
    Private Function __BuildControl__control109() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onfocus", "this.select();")
        __ctrl.ID = "txtCoPaymentPerc"
        __ctrl.Value = "0.00"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "input_allocate4 todisable txtAmountDis")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box; text-align: right;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function
    Private Function __BuildControl__control110() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFootCopayper"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 15px")
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds the co-payment amount input, which starts at "0.00", is numeric-filtered, and carries
    ''' txtAmount. It pairs with the co-payment percentage above.
    ''' </summary>
    Private Function __BuildControl__control111() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onfocus", "this.select();")
        __ctrl.ID = "txtCopaymentAmount"
        __ctrl.Value = "0.00"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "todisable txtAmount")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box; text-align: right;")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds the tax input, which sets no initial Value, no autocomplete setting and no todisable
    ''' class. Unlike the other visible footer inputs, it cannot be picked out by that class.
    ''' </summary>
    Private Function __BuildControl__control112() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtTax"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "")
        __ctrl.Name = "name"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing:border-box;")
        ' CheckTaxValid(this) runs on keypress, keyup, change and blur, so it runs on every
        ' keystroke and again when the value changes or the field loses focus. The keypress result
        ' is not returned, so this handler cannot cancel a key the way NumbersOnly does.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "CheckTaxValid(this);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onchange", "CheckTaxValid(this);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onblur", "CheckTaxValid(this);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeyup", "CheckTaxValid(this);")
        Return __ctrl
    End Function
    ''' <summary>
    ''' Builds a hidden input paired with txtTax. It is created empty with no style and posts back
    ''' whatever value the page gives it.
    ''' </summary>
    Private Function __BuildControl__control113() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnTaxDesc"
        Return __ctrl
    End Function


#End Region
End Class
End Namespace
