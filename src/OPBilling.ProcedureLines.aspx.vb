Imports System.Web.Script.Serialization
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System
Imports System.Web.Services
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.IO
Imports Cylaza.Mediware.CAS.Appointment
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.SqlDataLayer
Imports System.Reflection.MethodInfo
Partial Class OP_OPBilling
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Handles the four commands of the procedure repeater: AddRow, EditRow, DeleteRow and
    ''' ClearTxt. The footer item, reached as the repeater's last child control, serves as the entry
    ''' row. The grid is rebuilt from the posted item controls into the page-level _DtData table,
    ''' then rebound. After the Select, every command runs the same closing steps: control
    ''' disabling, delete-button visibility and the alias column caption. Any exception from any
    ''' branch ends the handler in the Catch, after whatever steps already ran. It is only written
    ''' to the log; this handler shows no message to the user.
    ''' </summary>
    Protected Sub RptProcedReq_ItemCommand(source As Object, e As System.Web.UI.WebControls.RepeaterCommandEventArgs) Handles RptProcedReq.ItemCommand
        Try
            Dim newRow As DataRow
            Dim _dBilldate As New Date
            Dim copaybasedon As String
            ' Set to True only when console edit mode is "E" and the footer's procedure code is
            ' not yet among the grid rows. When True, the grid is not rebound and the "already
            ' billed" warning is shown instead.
            Dim InsCount As Boolean = False
            ' SlNo is the loop index over repeater items; its value plus one becomes each rebuilt
            ' row's Slno. NoIns holds the next serial handed to a newly appended row.
            Dim SlNo, NoIns, i As Integer
            Dim NonInsDiscpercg As Double
            Dim insdiscperg As Double
            Dim insuredFlag As String
            Dim lastUpdHtmlRow As HtmlTableRow
            Dim _genFun As New GenFunction

            ' Columns are created untyped, so every cell holds a string, including the
            ' FormatNumber results. The names must match the newRow(...) keys below and the
            ' repeater bindings. DataTable column lookup falls back to a case-insensitive match,
            ' so keys such as "SlNo" and "docode" below still reach the "Slno" and "doCode"
            ' columns.
            _DtData.Columns.Add("Slno")
            _DtData.Columns.Add("Procedure")
            _DtData.Columns.Add("ProcedureCode")
            _DtData.Columns.Add("doctor")
            _DtData.Columns.Add("doCode")
            _DtData.Columns.Add("Units")
            _DtData.Columns.Add("Rate")
            _DtData.Columns.Add("Disc%")
            _DtData.Columns.Add("DiscAmt")
            _DtData.Columns.Add("NetAmt")
            _DtData.Columns.Add("Ded%")
            _DtData.Columns.Add("Deduct")
            _DtData.Columns.Add("Co%")
            _DtData.Columns.Add("CoPayAmt")
            _DtData.Columns.Add("DiscAuth")
            _DtData.Columns.Add("DiscAuthCode")
            _DtData.Columns.Add("DiscountCategory")
            _DtData.Columns.Add("DiscountCategoryCode")
            _DtData.Columns.Add("Insured")
            _DtData.Columns.Add("Removed")
            _DtData.Columns.Add("Saved")
            _DtData.Columns.Add("Edited")
            _DtData.Columns.Add("ItemSlno")
            _DtData.Columns.Add("RPC_CNT")
            _DtData.Columns.Add("RPC_CODE")
            _DtData.Columns.Add("Approval")
            _DtData.Columns.Add("Status")
            _DtData.Columns.Add("OrgDisc%")
            _DtData.Columns.Add("OrgDed%")
            _DtData.Columns.Add("OrgDeduct")
            _DtData.Columns.Add("OrgCo%")
            _DtData.Columns.Add("OrgBasedOn")
            _DtData.Columns.Add("Actrate")
            _DtData.Columns.Add("Schrate")
            _DtData.Columns.Add("Rateedit")
            _DtData.Columns.Add("Alias")
            _DtData.Columns.Add("Show")
            _DtData.Columns.Add("TaxDesc")
            _DtData.Columns.Add("TaxCode")
            _DtData.Columns.Add("TaxPerc")
            _DtData.Columns.Add("TotTaxAmount")
            _DtData.Columns.Add("TotTaxAmountCash")
            _DtData.Columns.Add("TotTaxAmountCredit")
            _DtData.Columns.Add("TaxSplitPerc")
            _DtData.Columns.Add("AllowZeroRate")

            ' hdninsslno is non-empty only when an insurance record applies. Its Op_Coperbasedon
            ' code picks which of the three co-pay panels the client shows. "N" shows DivCopayNet,
            ' "G" shows DivCopayGross and "D" shows DivDiscountAftCopay, hiding the other two each
            ' time. If no row comes back, or the code is any other value, copaybasedon stays unset
            ' and no branch runs, so the panels keep their current visibility.
            If hdninsslno.Value <> "" Then
                Dim DtCopay As New DataTable
                DtCopay = OPBillBLL.GetRPCoPayDeductPercg(hdninsslno.Value)
                If DtCopay.Rows.Count > 0 Then
                    copaybasedon = DtCopay.Rows(0).Item("Op_Coperbasedon").ToString
                End If
                If copaybasedon = "N" Then
                    _genFun.RunScript(Me, "$('#DivCopayNet').show(); $('#DivCopayGross').hide();$('#DivDiscountAftCopay').hide();", True)
                ElseIf copaybasedon = "G" Then
                    _genFun.RunScript(Me, "$('#DivCopayGross').show(); $('#DivCopayNet').hide();$('#DivDiscountAftCopay').hide();", True)
                ElseIf copaybasedon = "D" Then
                    _genFun.RunScript(Me, "$('#DivDiscountAftCopay').show(); $('#DivCopayNet').hide();$('#DivCopayGross').hide();", True)
                End If
            End If

            ' Any other command name skips straight to the shared closing steps after End Select.
            Select Case e.CommandName
                Case "AddRow"

                    ' The footer item is the repeater's last child control. FindControl on its
                    ' first child resolves the entry inputs by their template IDs.
                    Dim entryRow As Control = Me.RptProcedReq.Controls(Me.RptProcedReq.Controls.Count - 1).Controls(0)

                    ' The validation chain stops at the first failure. Each failure shows a
                    ' warning, focuses the offending input, re-sends the rate box's enabled state
                    ' and exits before the grid is touched. The rate box is enabled only when both
                    ' the procedure's own flag hidFootprorateedit and the page flag hidRateedit
                    ' are "Y". Otherwise the script disables it, so the box keeps a consistent
                    ' state after the round-trip. Both the visible name and the hidden code must
                    ' be filled, so a name typed without picking from the list is rejected.
                    If CType(entryRow.FindControl("TxtProcedurelist"), HtmlInputText).Value.Trim = "" Or CType(entryRow.FindControl("hidFootprocedureCode"), HtmlInputHidden).Value = "" Then
                        _genFun.RunScript(Me, "ShowError('Warning','Procedure Name cannot be blank');", False)
                        CType(entryRow.FindControl("TxtProcedurelist"), HtmlInputText).Focus()
                        If CType(entryRow.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = "Y" And hidRateedit.Value = "Y" Then
                            _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').removeAttr('disabled');", True)
                        Else
                            _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').attr('disabled','disabled');", True)
                        End If
                        Exit Sub
                    ElseIf CType(entryRow.FindControl("txtproDoctor"), HtmlInputText).Value.Trim = "" Or CType(entryRow.FindControl("hidFootDoCode"), HtmlInputHidden).Value = "" Then
                        _genFun.RunScript(Me, "ShowError('Warning','Doctor Name cannot be blank');", False)
                        CType(entryRow.FindControl("txtproDoctor"), HtmlInputText).Focus()
                        If CType(entryRow.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = "Y" And hidRateedit.Value = "Y" Then
                            _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').removeAttr('disabled');", True)
                        Else
                            _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').attr('disabled','disabled');", True)
                        End If
                        Exit Sub
                    ElseIf CType(entryRow.FindControl("txtUnits"), HtmlInputText).Value = "" Then
                        _genFun.RunScript(Me, "ShowError('Warning','Pickup unit cannot be blank');", False)
                        CType(entryRow.FindControl("txtUnits"), HtmlInputText).Focus()
                        If CType(entryRow.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = "Y" And hidRateedit.Value = "Y" Then
                            _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').removeAttr('disabled');", True)
                        Else
                            _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').attr('disabled','disabled');", True)
                        End If
                        Exit Sub
                    ElseIf CType(entryRow.FindControl("txtUnits"), HtmlInputText).Value = 0 Then
                        _genFun.RunScript(Me, "ShowError('Warning','Pickup unit cannot be zero');", False)
                        CType(entryRow.FindControl("txtUnits"), HtmlInputText).Focus()
                        If CType(entryRow.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = "Y" And hidRateedit.Value = "Y" Then
                            _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').removeAttr('disabled');", True)
                        Else
                            _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').attr('disabled','disabled');", True)
                        End If
                        Exit Sub
                    ElseIf String.IsNullOrEmpty(CType(entryRow.FindControl("txtRate"), HtmlInputText).Value) Then
                        CType(entryRow.FindControl("txtRate"), HtmlInputText).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    End If


                    ' A rate of zero or below is blocked only when the procedure's AllowZeroRate
                    ' flag is exactly "N". For example, rate "0" with flag "Y" passes. Rate "0"
                    ' with flag "N" stops here. Any other flag value, including empty, also lets a
                    ' zero rate through.
                    If FormatNumber(Convert.ToDecimal(CType(entryRow.FindControl("txtRate"), HtmlInputText).Value), Convert.ToInt32(decimalCount)) <= 0 Then
                        If CType(entryRow.FindControl("hidFootprocedureAllowZeroRate"), HtmlInputHidden).Value = "N" Then
                            _genFun.RunScript(Me, "ShowError('Warning','Rate cannot be zero');", False)
                            CType(entryRow.FindControl("txtRate"), HtmlInputText).Focus()
                            If CType(entryRow.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = "Y" And hidRateedit.Value = "Y" Then
                                _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').removeAttr('disabled');", True)
                            Else
                                _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').attr('disabled','disabled');", True)
                            End If
                            Exit Sub
                        End If
                    End If

                    ' A discount authority or category without an amount is rejected. Val turns
                    ' empty or non-numeric text into 0, so those count as no amount.
                    If (CType(entryRow.FindControl("txtDiscAuthority"), HtmlInputText).Value <> "" Or
                        CType(entryRow.FindControl("txtDiscountCategory"), HtmlInputText).Value <> "") And Val(CType(entryRow.FindControl("txtDiscAmount"), HtmlInputText).Value) = 0 Then
                        _genFun.RunScript(Me, "ShowError('Warning','Enter discount amount');", False)
                        CType(entryRow.FindControl("txtDiscAmount"), HtmlInputText).Focus()
                        If CType(entryRow.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = "Y" And hidRateedit.Value = "Y" Then
                            _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').removeAttr('disabled');", True)
                        Else
                            _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').attr('disabled','disabled');", True)
                        End If
                        Exit Sub
                    ElseIf Convert.ToDecimal(IIf(CType(entryRow.FindControl("txtDiscPercentage"), HtmlInputText).Value <> "", CType(entryRow.FindControl("txtDiscPercentage"), HtmlInputText).Value, 0)) = 0 Or Convert.ToDecimal(IIf(CType(entryRow.FindControl("txtDiscAmount"), HtmlInputText).Value <> "", CType(entryRow.FindControl("txtDiscAmount"), HtmlInputText).Value, 0)) = 0 Then

                    Else
                        ' Reached only when both percentage and amount are non-zero. EditDelRights
                        ' runs before hfDiscountEditable is tested, and the per-user limit is
                        ' enforced only when that flag is "Y".
                        EditDelRights()
                        If hfDiscountEditable.Value = "Y" Then
                            Dim obj As New Cylaza.Mediware.CAS.Domain.OPBillBLL
                            Dim DtDiscount As New DataTable
                            Dim discperct As Decimal = Convert.ToDecimal(IIf(CType(entryRow.FindControl("txtDiscPercentage"), HtmlInputText).Value <> "", CType(entryRow.FindControl("txtDiscPercentage"), HtmlInputText).Value, 0))
                            ' Limits come per user and HoCode, one for insured and one for
                            ' non-insured items. A DBNull limit becomes 0. If no row is returned
                            ' both limits stay 0, so any positive percentage is refused. Example:
                            ' limits Insured 10 and Noninsured 5. An 8% discount on an insured
                            ' line passes, while 8% on a non-insured line is refused.
                            DtDiscount = obj.UserWiseDiscount(Session("UserCode"), Session("HoCode"))
                            If (DtDiscount.Rows.Count > 0) Then
                                NonInsDiscpercg = IIf(IsDBNull(DtDiscount.Rows(0).Item("Noninsured")), 0,
                                      DtDiscount.Rows(0).Item("Noninsured"))
                                insdiscperg = IIf(IsDBNull(DtDiscount.Rows(0).Item("Insured")), 0,
                                  DtDiscount.Rows(0).Item("Insured"))
                            End If

                            ' The footer's insured checkbox decides which limit applies; the
                            ' comparison is strictly greater, so a percentage equal to the limit
                            ' is allowed.
                            If CType(entryRow.FindControl("chkInsured"), CheckBox).Checked = True Then
                                If discperct > insdiscperg Then
                                    _genFun.RunScript(Me, "ShowError('Warning','User does not have right to give discount for insured items more than " + insdiscperg.ToString + " % .');", False)
                                    CType(entryRow.FindControl("txtDiscPercentage"), HtmlInputText).Focus()
                                    If CType(entryRow.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = "Y" And hidRateedit.Value = "Y" Then
                                        _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').removeAttr('disabled');", True)
                                    Else
                                        _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').attr('disabled','disabled');", True)
                                    End If
                                    Exit Sub
                                End If
                            Else
                                If discperct > NonInsDiscpercg Then
                                    _genFun.RunScript(Me, "ShowError('Warning','User does not have right to give discount for noninsured items more than " + NonInsDiscpercg.ToString + " % .');", False)
                                    CType(entryRow.FindControl("txtDiscPercentage"), HtmlInputText).Focus()
                                    If CType(entryRow.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = "Y" And hidRateedit.Value = "Y" Then
                                        _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').removeAttr('disabled');", True)
                                    Else
                                        _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').attr('disabled','disabled');", True)
                                    End If
                                    Exit Sub
                                End If
                            End If

                        End If


                        ' Runs for every line with a non-zero discount, whether or not the limit
                        ' check ran. Authority is checked before category. Whichever is missing,
                        ' both inputs get the Mandatory class so the client can highlight the pair
                        ' together.
                        If CType(entryRow.FindControl("txtDiscAuthority"), HtmlInputText).Value = "" Then
                            _genFun.RunScript(Me, "ShowError('Warning','Please select Discount Authority');", False)
                            CType(entryRow.FindControl("txtDiscAuthority"), HtmlInputText).Attributes.Add("class", "Mandatory")
                            CType(entryRow.FindControl("txtDiscountCategory"), HtmlInputText).Attributes.Add("class", "Mandatory")
                            CType(entryRow.FindControl("txtDiscAuthority"), HtmlInputText).Focus()
                            If CType(entryRow.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = "Y" And hidRateedit.Value = "Y" Then
                                _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').removeAttr('disabled');", True)
                            Else
                                _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').attr('disabled','disabled');", True)
                            End If
                            Exit Sub
                        ElseIf CType(entryRow.FindControl("txtDiscountCategory"), HtmlInputText).Value = "" Then
                            _genFun.RunScript(Me, "ShowError('Warning','Please select Discount Category');", False)
                            CType(entryRow.FindControl("txtDiscAuthority"), HtmlInputText).Attributes.Add("class", "Mandatory")
                            CType(entryRow.FindControl("txtDiscountCategory"), HtmlInputText).Attributes.Add("class", "Mandatory")
                            CType(entryRow.FindControl("txtDiscountCategory"), HtmlInputText).Focus()
                            If CType(entryRow.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = "Y" And hidRateedit.Value = "Y" Then
                                _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').removeAttr('disabled');", True)
                            Else
                                _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').attr('disabled','disabled');", True)
                            End If
                            Exit Sub
                        End If


                    End If
                    entryRow = Nothing

                    ' Rebuilds _DtData from the rendered items in display order. Slno becomes the
                    ' position plus one, while ItemSlno keeps the label's original serial. The
                    ' Saved, Removed and Edited flags come from the hidden fields, so rows already
                    ' marked removed stay in the table. Percentages are reformatted to 2 places
                    ' and amounts to decimalCount places. An empty or non-numeric label text makes
                    ' FormatNumber throw.
                    Dim RptProcedReqitem As Repeater = Me.RptProcedReq
                    '*******validation and insert header

                    _DtData.Clear()

                    For SlNo = 0 To RptProcedReq.Items.Count - 1
                        newRow = _DtData.NewRow
                        newRow("Slno") = SlNo + 1
                        newRow("Procedure") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblprocedure"), Label).Text
                        newRow("ProcedureCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProcdreCode"), HtmlInputHidden).Value
                        newRow("doctor") = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldoctor"), Label).Text
                        newRow("doCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProDoCode"), HtmlInputHidden).Value
                        newRow("Units") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblunit"), Label).Text
                        newRow("Rate") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblrate"), Label).Text
                        newRow("Disc%") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldicper"), Label).Text, 2)
                        newRow("DiscAmt") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldisamt"), Label).Text, Convert.ToInt32(decimalCount))
                        newRow("NetAmt") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblnetamt"), Label).Text, Convert.ToInt32(decimalCount))
                        newRow("Ded%") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduper"), Label).Text, 2)
                        newRow("Deduct") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduct"), Label).Text, Convert.ToInt32(decimalCount))
                        newRow("Co%") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblcoper"), Label).Text, 2)
                        newRow("CoPayAmt") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblcopay"), Label).Text, Convert.ToInt32(decimalCount))
                        newRow("DiscAuth") = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldisauth"), Label).Text
                        newRow("DiscAuthCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDcAuthCode"), HtmlInputHidden).Value
                        newRow("DiscountCategory") = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldiscateg"), Label).Text
                        newRow("DiscountCategoryCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDiscCtegoryCode"), HtmlInputHidden).Value
                        newRow("Insured") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidInsur"), HtmlInputHidden).Value
                        newRow("Saved") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidSavd"), HtmlInputHidden).Value
                        newRow("Removed") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidRemovd"), HtmlInputHidden).Value
                        newRow("Edited") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidEditd"), HtmlInputHidden).Value
                        newRow("ItemSlno") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblslno"), Label).Text
                        newRow("RPC_CNT") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidRPCCNT"), HtmlInputHidden).Value
                        newRow("RPC_CODE") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidRPCCODE"), HtmlInputHidden).Value
                        newRow("Approval") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidApproval"), HtmlInputHidden).Value
                        newRow("Status") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidStatus"), HtmlInputHidden).Value
                        newRow("OrgDisc%") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDiscper"), HtmlInputHidden).Value
                        newRow("OrgDed%") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDeductper"), HtmlInputHidden).Value
                        newRow("OrgDeduct") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDeductamt"), HtmlInputHidden).Value
                        newRow("OrgCo%") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidCopayper"), HtmlInputHidden).Value
                        newRow("OrgBasedOn") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidBasedOn"), HtmlInputHidden).Value
                        newRow("Actrate") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidrate"), HtmlInputHidden).Value
                        newRow("Schrate") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidSchrate"), HtmlInputHidden).Value
                        newRow("Rateedit") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProrateedit"), HtmlInputHidden).Value
                        newRow("Alias") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblAlias"), Label).Text
                        newRow("Show") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidShow"), HtmlInputHidden).Value
                        newRow("TaxDesc") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxDesc"), HtmlInputHidden).Value
                        newRow("TaxCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCode"), HtmlInputHidden).Value
                        newRow("TaxPerc") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxPerc"), HtmlInputHidden).Value
                        newRow("TotTaxAmount") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxAmount"), HtmlInputHidden).Value
                        newRow("TotTaxAmountCash") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCash"), HtmlInputHidden).Value
                        newRow("TotTaxAmountCredit") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCredit"), HtmlInputHidden).Value
                        newRow("TaxSplitPerc") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxSplitPerc"), HtmlInputHidden).Value
                        newRow("AllowZeroRate") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemProcedureAllowZeroRate"), HtmlInputHidden).Value
                        _DtData.Rows.Add(newRow)
                    Next
                    RptProcedReqitem = Nothing

                    ' The footer is looked up again here because entryRow was released after
                    ' validation; rpc supplies every value written to the new or edited row.
                    Dim rpc = Me.RptProcedReq.Controls(Me.RptProcedReq.Controls.Count - 1).Controls(0)

                    ' A procedure code missing from the grid in console edit mode counts as a new
                    ' item, which is not allowed there. The flag is read only after the row is
                    ' built, at the rebind step.
                    If hdnconsoleedit.Value = "E" And _DtData.Select("ProcedureCode='" & CType(rpc.FindControl("hidFootprocedureCode"), HtmlInputHidden).Value & "'").Count = 0 Then
                        InsCount = True
                    Else
                        InsCount = False
                    End If

                    ' A non-zero match count is treated as True. A match means the footer was
                    ' loaded by EditRow, which sets hidFootItemSlno to that row's serial. In that
                    ' case newRow points at the existing row, is flagged Edited = 1, and the
                    ' assignments below overwrite it in place instead of appending.
                    If _DtData.Select("ItemSlno='" & CType(rpc.FindControl("hidFootItemSlno"), HtmlInputHidden).Value & "'").Count Then
                        newRow = _DtData.[Select]("ItemSlno='" & CType(rpc.FindControl("hidFootItemSlno"), HtmlInputHidden).Value & "'").FirstOrDefault()
                        newRow("Edited") = 1

                    Else

                        ' A new line is built only when no active row (Removed = '0') already has
                        ' this procedure code. A removed row with the same code does not block
                        ' re-adding it.
                        If _DtData.[Select]("ProcedureCode='" & CType(rpc.FindControl("hidFootprocedureCode"), HtmlInputHidden).Value & "' and Removed='0'").Count = 0 Then
                            ' For an empty table the serial starts at 1. Otherwise it is the row
                            ' count plus one, counting removed rows too. Example: 3 rows in the
                            ' table give SlNo 4, ItemSlno 4 and RPC_CNT "004". PadLeft only widens
                            ' to three characters, so 12 becomes "012" and 1000 stays "1000".
                            ' Saved = 1 and Removed = 0 mark it as a live line.
                            If _DtData.Rows.Count = 0 Then
                                newRow = _DtData.NewRow
                                NoIns += 1
                                newRow("SlNo") = NoIns
                                newRow("Saved") = 1
                                newRow("Removed") = 0
                                newRow("Edited") = 0
                                newRow("ItemSlno") = NoIns
                                newRow("RPC_CNT") = NoIns.ToString.PadLeft(3, "0")
                            Else
                                newRow = _DtData.NewRow
                                NoIns = _DtData.Rows.Count + 1

                                newRow("SlNo") = NoIns
                                newRow("Saved") = 1
                                newRow("Removed") = 0
                                newRow("Edited") = 0
                                newRow("ItemSlno") = NoIns
                                newRow("RPC_CNT") = NoIns.ToString.PadLeft(3, "0")
                            End If
                        Else
                            ' A duplicate active procedure stops the command before anything is
                            ' rebound, so the grid keeps its previous rows.
                            _genFun.RunScript(Me, "ShowError('Warning','Procedure Already added');", False)
                            CType(rpc.FindControl("TxtProcedurelist"), HtmlInputText).Focus()
                            Exit Sub
                        End If
                    End If


                    ' Copies the footer inputs into the row, whether it is new or being edited.
                    ' Amounts are formatted to decimalCount places and percentages to 2.
                    newRow("Procedure") = CType(rpc.FindControl("TxtProcedurelist"), HtmlInputText).Value
                    newRow("ProcedureCode") = CType(rpc.FindControl("hidFootprocedureCode"), HtmlInputHidden).Value
                    newRow("doctor") = CType(rpc.FindControl("txtproDoctor"), HtmlInputText).Value
                    newRow("docode") = CType(rpc.FindControl("hidFootDoCode"), HtmlInputHidden).Value
                    newRow("Units") = CType(rpc.FindControl("txtUnits"), HtmlInputText).Value
                    newRow("Rate") = FormatNumber(CType(rpc.FindControl("txtRate"), HtmlInputText).Value, Convert.ToInt32(decimalCount))
                    ' A percentage is kept only when its matching amount is non-zero. Example:
                    ' discount amount "0" with percentage "5" stores Disc% as 0.00, so a stray
                    ' percentage never survives without an amount. The same rule applies to the
                    ' deduct and co-pay pairs below.
                    If FormatNumber(CType(rpc.FindControl("txtDiscAmount"), HtmlInputText).Value, Convert.ToInt32(decimalCount)) = 0 Then
                        newRow("Disc%") = FormatNumber(0, 2)
                    Else
                        newRow("Disc%") = FormatNumber(CType(rpc.FindControl("txtDiscPercentage"), HtmlInputText).Value, 2)
                    End If

                    newRow("DiscAmt") = FormatNumber(CType(rpc.FindControl("txtDiscAmount"), HtmlInputText).Value, Convert.ToInt32(decimalCount))
                    newRow("NetAmt") = FormatNumber(CType(rpc.FindControl("txtNetAmount"), HtmlInputText).Value, Convert.ToInt32(decimalCount))
                    If FormatNumber(CType(rpc.FindControl("txtDeduct"), HtmlInputText).Value, Convert.ToInt32(decimalCount)) = 0 Then
                        newRow("Ded%") = FormatNumber(0, 2)
                    Else
                        newRow("Ded%") = FormatNumber(CType(rpc.FindControl("txtDeductPerc"), HtmlInputText).Value, 2)
                    End If

                    newRow("Deduct") = FormatNumber(CType(rpc.FindControl("txtDeduct"), HtmlInputText).Value, Convert.ToInt32(decimalCount))
                    If FormatNumber(CType(rpc.FindControl("txtCopaymentAmount"), HtmlInputText).Value, Convert.ToInt32(decimalCount)) = 0 Then
                        newRow("Co%") = FormatNumber(0, 2)
                    Else
                        newRow("Co%") = FormatNumber(CType(rpc.FindControl("txtCoPaymentPerc"), HtmlInputText).Value, 2)
                    End If

                    newRow("CoPayAmt") = FormatNumber(CType(rpc.FindControl("txtCopaymentAmount"), HtmlInputText).Value, Convert.ToInt32(decimalCount))
                    newRow("DiscAuth") = CType(rpc.FindControl("txtDiscAuthority"), HtmlInputText).Value
                    newRow("DiscAuthCode") = CType(rpc.FindControl("hidFootDiscAuthorityCode"), HtmlInputHidden).Value


                    ' Insured is stored as "Y" or "N"; EditRow reads it back trimmed and
                    ' upper-cased to set the checkbox again.
                    If (CType(rpc.FindControl("chkInsured"), CheckBox)).Checked = True Then
                        insuredFlag = "Y"
                    Else
                        insuredFlag = "N"
                    End If

                    newRow("Insured") = insuredFlag
                    newRow("DiscountCategory") = CType(rpc.FindControl("txtDiscountCategory"), HtmlInputText).Value
                    newRow("DiscountCategoryCode") = CType(rpc.FindControl("hidFootDiscountCategoryCode"), HtmlInputHidden).Value
                    newRow("RPC_CODE") = CType(rpc.FindControl("hifFootRpcCode"), HtmlInputHidden).Value
                    newRow("Approval") = CType(rpc.FindControl("hidFootApproval"), HtmlInputHidden).Value
                    newRow("Status") = CType(rpc.FindControl("hidFootStatus"), HtmlInputHidden).Value
                    newRow("OrgDisc%") = CType(rpc.FindControl("hidFootDiscper"), HtmlInputHidden).Value
                    newRow("OrgDed%") = CType(rpc.FindControl("hidFootDeductper"), HtmlInputHidden).Value
                    newRow("OrgDeduct") = CType(rpc.FindControl("hidFootDeductamt"), HtmlInputHidden).Value
                    newRow("OrgCo%") = CType(rpc.FindControl("hidFootCopayper"), HtmlInputHidden).Value
                    newRow("OrgBasedOn") = CType(rpc.FindControl("hidFootBasedOn"), HtmlInputHidden).Value
                    newRow("Actrate") = CType(rpc.FindControl("hidFootactrate"), HtmlInputHidden).Value  'Actual rate 
                    newRow("Schrate") = CType(rpc.FindControl("hidFootSchrate"), HtmlInputHidden).Value
                    newRow("Rateedit") = CType(rpc.FindControl("hidFootprorateedit"), HtmlInputHidden).Value
                    newRow("Alias") = CType(rpc.FindControl("txtAlias"), HtmlInputText).Value
                    ' Every line entered or edited through the footer is marked visible with "Y",
                    ' whatever its previous Show value was.
                    newRow("Show") = "Y"
                    newRow("TaxDesc") = CType(rpc.FindControl("hdnTaxDesc"), HtmlInputHidden).Value
                    newRow("TaxCode") = CType(rpc.FindControl("hdnTaxCode"), HtmlInputHidden).Value
                    newRow("TaxPerc") = CType(rpc.FindControl("hdnTaxPer"), HtmlInputHidden).Value
                    newRow("TotTaxAmount") = CType(rpc.FindControl("txtTaxAmt"), HtmlInputText).Value
                    newRow("TotTaxAmountCash") = CType(rpc.FindControl("hdnTotTaxCh"), HtmlInputHidden).Value
                    newRow("TotTaxAmountCredit") = CType(rpc.FindControl("hdnTotTaxCr"), HtmlInputHidden).Value
                    newRow("TaxSplitPerc") = CType(rpc.FindControl("hdnTaxSplitPer"), HtmlInputHidden).Value
                    newRow("AllowZeroRate") = CType(rpc.FindControl("hidFootprocedureAllowZeroRate"), HtmlInputHidden).Value

                    ' Prevents a second active row for the same code. A new row that passed the
                    ' duplicate check above is appended here. An edited row already belongs to the
                    ' table and is normally found by this select, so it is not added again.
                    If _DtData.[Select]("ProcedureCode='" & CType(rpc.FindControl("hidFootprocedureCode"), HtmlInputHidden).Value & "' and Removed='0'").Count = 0 Then
                        _DtData.Rows.Add(newRow)

                    End If

                    rpc = Nothing

                    ' Commits all pending row states so the table is in the Unchanged state before
                    ' CalculateAmount runs and the repeater is bound.
                    _DtData.AcceptChanges()

                    ' When the item is allowed, hdnupdated is set to "1", CalculateAmount runs on
                    ' the finished table, and the repeater is rebound. The delete image is then
                    ' hidden on every item whose RPC_CODE is not "OT". When InsCount is True, only
                    ' the warning below is shown and the grid is not rebound.
                    If InsCount = False Then
                        hdnupdated.Value = "1"

                        CalculateAmount()

                        RptProcedReq.DataSource = _DtData
                        RptProcedReq.DataBind()

                        For indx = 0 To RptProcedReq.Items.Count - 1
                            If CType(RptProcedReq.Items(indx).FindControl("hidRPCCODE"), HtmlInputHidden).Value <> "OT" Then
                                CType(RptProcedReq.Items(indx).FindControl("imgDelete"), ImageButton).Visible = False
                            End If
                        Next

                        Dim footer As Control = Me.RptProcedReq.Controls(Me.RptProcedReq.Controls.Count - 1).Controls(0)
                        CType(footer.FindControl("TxtProcedurelist"), HtmlInputText).Focus()
                        ' Editing an existing bill of type "O" opened from the OP screen locks the
                        ' procedure, alias, units and doctor inputs. Only the remaining footer
                        ' fields, such as rate and discounts, stay editable.
                        If hdnedit.Value = "E" And ddlBill.SelectedItem.Value = "O" And hdfrom.Value = "op" Then
                            CType(footer.FindControl("TxtProcedurelist"), HtmlInputText).Disabled = True
                            CType(footer.FindControl("txtAlias"), HtmlInputText).Disabled = True
                            CType(footer.FindControl("txtUnits"), HtmlInputText).Disabled = True
                            CType(footer.FindControl("txtproDoctor"), HtmlInputText).Disabled = True
                        End If
                        footer = Nothing
                    Else
                        _genFun.RunScript(Me, "ShowError('Warning','Cannot Add new item Because Its Already Billed');", False)
                    End If

                    ' Resets the client-side tax entry to the page's default tax. The four empty
                    ' arguments leave the middle parameters blank. JavaScriptStringEncode escapes
                    ' quotes so the values cannot break the generated script. This runs whether or
                    ' not the item was added.
                    _genFun.RunScript(Me, "InsertTaxDetails('" & HttpUtility.JavaScriptStringEncode(hidDefTaxDesc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxCode.Value) & "', '', '', '', '', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxPerc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxSplitPerc.Value) & "');", True)
                ' EditRow loads one grid item into the footer for changing. CommandArgument is
                ' matched against each item's serial label. Setting hidFootItemSlno to that serial
                ' is what makes the next AddRow update this row instead of appending one. _DtData
                ' is cleared but the repeater is not rebound here, so the displayed items stay as
                ' they are.
                Case "EditRow"

                    Dim RptProcedReqitem As Repeater = Me.RptProcedReq

                    _DtData.Clear()
                    Dim procodctl As Control

                    For SlNo = 0 To RptProcedReqitem.Items.Count - 1
                        ' The matching item is copied field by field into the footer and its
                        ' hidden fields. Every other item has its highlight reset to white at the
                        ' bottom of the loop.
                        If e.CommandArgument = CType(RptProcedReqitem.Items(SlNo).FindControl("lblslno"), Label).Text Then
                            procodctl = Me.RptProcedReq.Controls(Me.RptProcedReq.Controls.Count - 1).Controls(0)
                            CType(procodctl.FindControl("TxtProcedurelist"), HtmlInputText).Value = CType(RptProcedReq.Items(SlNo).FindControl("lblprocedure"), Label).Text
                            ' Same lock as after AddRow for an existing bill of type "O" from the
                            ' OP screen. The procedure box is disabled only when it actually
                            ' received a name.
                            If hdnedit.Value = "E" And ddlBill.SelectedItem.Value = "O" And hdfrom.Value = "op" Then
                                If CType(procodctl.FindControl("TxtProcedurelist"), HtmlInputText).Value <> "" Then
                                    CType(procodctl.FindControl("TxtProcedurelist"), HtmlInputText).Disabled = True
                                End If

                                CType(procodctl.FindControl("txtUnits"), HtmlInputText).Disabled = True
                                CType(procodctl.FindControl("txtproDoctor"), HtmlInputText).Disabled = True
                            End If
                            CType(procodctl.FindControl("hidFootprocedureCode"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProcdreCode"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("txtproDoctor"), HtmlInputText).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldoctor"), Label).Text
                            CType(procodctl.FindControl("hidFootDoCode"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProDoCode"), HtmlInputHidden).Value
                            ' Blank amount labels are first set to zero so the FormatNumber call
                            ' that copies them into the footer has a number to format. The label
                            ' itself is changed as well. The discount percentage blank is filled
                            ' with decimalCount places but copied into the footer with 2.
                            If String.IsNullOrEmpty(CType(RptProcedReqitem.Items(SlNo).FindControl("lblunit"), Label).Text) Then
                                CType(RptProcedReqitem.Items(SlNo).FindControl("lblunit"), Label).Text = FormatNumber(0, Convert.ToInt32(decimalCount))
                            End If
                            CType(procodctl.FindControl("txtUnits"), HtmlInputText).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("lblunit"), Label).Text
                            If String.IsNullOrEmpty(CType(RptProcedReqitem.Items(SlNo).FindControl("lblrate"), Label).Text) Then
                                CType(RptProcedReqitem.Items(SlNo).FindControl("lblrate"), Label).Text = FormatNumber(0, Convert.ToInt32(decimalCount))
                            End If
                            CType(procodctl.FindControl("txtRate"), HtmlInputText).Value = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblrate"), Label).Text, Convert.ToInt32(decimalCount))
                            If String.IsNullOrEmpty(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldicper"), Label).Text) Then
                                CType(RptProcedReqitem.Items(SlNo).FindControl("lbldicper"), Label).Text = FormatNumber(0, Convert.ToInt32(decimalCount))
                            End If
                            CType(procodctl.FindControl("txtDiscPercentage"), HtmlInputText).Value = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldicper"), Label).Text, 2)
                            If String.IsNullOrEmpty(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldisamt"), Label).Text) Then
                                CType(RptProcedReqitem.Items(SlNo).FindControl("lbldisamt"), Label).Text = FormatNumber(0, Convert.ToInt32(decimalCount))
                            End If
                            CType(procodctl.FindControl("txtDiscAmount"), HtmlInputText).Value = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldisamt"), Label).Text, Convert.ToInt32(decimalCount))
                            If String.IsNullOrEmpty(CType(RptProcedReqitem.Items(SlNo).FindControl("lblnetamt"), Label).Text) Then
                                CType(RptProcedReqitem.Items(SlNo).FindControl("lblnetamt"), Label).Text = FormatNumber(0, Convert.ToInt32(decimalCount))
                            End If
                            CType(procodctl.FindControl("txtNetAmount"), HtmlInputText).Value = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblnetamt"), Label).Text, Convert.ToInt32(decimalCount))
                            If String.IsNullOrEmpty(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduper"), Label).Text) Then
                                CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduper"), Label).Text = FormatNumber(0, Convert.ToInt32(decimalCount))
                            End If
                            CType(procodctl.FindControl("txtDeductPerc"), HtmlInputText).Value = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduper"), Label).Text, Convert.ToInt32(decimalCount))
                            If String.IsNullOrEmpty(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduct"), Label).Text) Then
                                CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduct"), Label).Text = FormatNumber(0, Convert.ToInt32(decimalCount))
                            End If
                            CType(procodctl.FindControl("txtDeduct"), HtmlInputText).Value = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduct"), Label).Text, Convert.ToInt32(decimalCount))
                            If String.IsNullOrEmpty(CType(RptProcedReqitem.Items(SlNo).FindControl("lblcoper"), Label).Text) Then
                                CType(RptProcedReqitem.Items(SlNo).FindControl("lblcoper"), Label).Text = FormatNumber(0, Convert.ToInt32(decimalCount))
                            End If
                            CType(procodctl.FindControl("txtCoPaymentPerc"), HtmlInputText).Value = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblcoper"), Label).Text, Convert.ToInt32(decimalCount))
                            If String.IsNullOrEmpty(CType(RptProcedReqitem.Items(SlNo).FindControl("lblcopay"), Label).Text) Then
                                CType(RptProcedReqitem.Items(SlNo).FindControl("lblcopay"), Label).Text = FormatNumber(0, Convert.ToInt32(decimalCount))
                            End If
                            CType(procodctl.FindControl("txtCopaymentAmount"), HtmlInputText).Value = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblcopay"), Label).Text, Convert.ToInt32(decimalCount))

                            CType(procodctl.FindControl("txtDiscAuthority"), HtmlInputText).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldisauth"), Label).Text
                            CType(procodctl.FindControl("hidFootDiscAuthorityCode"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDcAuthCode"), HtmlInputHidden).Value
                            'Insured radio button
                            If CType(RptProcedReqitem.Items(SlNo).FindControl("hidInsur"), HtmlInputHidden).Value.Trim.ToUpper = "Y" Then
                                CType(procodctl.FindControl("chkInsured"), CheckBox).Checked = True
                                _genFun.RunScript(Me, "$('#RptProcedReq_txtDeductPerc').removeAttr('disabled');$('#RptProcedReq_txtDeduct').removeAttr('disabled');$('#RptProcedReq_txtCoPaymentPerc').removeAttr('disabled');$('#RptProcedReq_txtCopaymentAmount').removeAttr('disabled');", True)
                            Else
                                CType(procodctl.FindControl("chkInsured"), CheckBox).Checked = False
                                _genFun.RunScript(Me, "$('#RptProcedReq_txtDeductPerc').attr('disabled', 'disabled');$('#RptProcedReq_txtDeduct').attr('disabled', 'disabled');$('#RptProcedReq_txtCoPaymentPerc').attr('disabled', 'disabled');$('#RptProcedReq_txtCopaymentAmount').attr('disabled', 'disabled');", True)
                            End If

                            ' Without an hdnsccode value the checkbox is disabled on the server
                            ' and the deduct and co-pay inputs are disabled by script, overriding
                            ' the insured branch just above.
                            If hdnsccode.Value = "" Then
                                CType(procodctl.FindControl("chkInsured"), CheckBox).Enabled = False
                                _genFun.RunScript(Me, "$('#RptProcedReq_txtDeductPerc').attr('disabled', 'disabled');$('#RptProcedReq_txtDeduct').attr('disabled', 'disabled');$('#RptProcedReq_txtCoPaymentPerc').attr('disabled', 'disabled');$('#RptProcedReq_txtCopaymentAmount').attr('disabled', 'disabled');", True)
                            End If

                            CType(procodctl.FindControl("txtDiscountCategory"), HtmlInputText).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldiscateg"), Label).Text
                            CType(procodctl.FindControl("hidFootDiscountCategoryCode"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDiscCtegoryCode"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hifFootRpcCode"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidRPCCODE"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hidFootItemSlno"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("lblslno"), Label).Text
                            CType(procodctl.FindControl("hidFootStatus"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidStatus"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hidFootInsured"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidInsur"), HtmlInputHidden).Value

                            CType(procodctl.FindControl("hidFootDiscper"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDiscper"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hidFootDeductper"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDeductper"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hidFootDeductamt"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDeductamt"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hidFootCopayper"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidCopayper"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hidFootBasedOn"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidBasedOn"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hidFootSchrate"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidSchrate"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hidFootactrate"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidRate"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProrateedit"), HtmlInputHidden).Value

                            CType(procodctl.FindControl("hidFootShow"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidShow"), HtmlInputHidden).Value
                            ' Same rule for the rate box as in AddRow: it is editable only when
                            ' both the item's rate-edit flag and the page's hidRateedit are "Y".
                            If CType(procodctl.FindControl("hidFootprorateedit"), HtmlInputHidden).Value = "Y" And hidRateedit.Value = "Y" Then
                                _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').removeAttr('disabled');", True)
                            Else
                                _genFun.RunScript(Me, "$('#RptProcedReq_txtRate').attr('disabled','disabled');", True)
                            End If
                            ' e.Item is the clicked item. It is highlighted only when it has a
                            ' procedure code, so an item without a code is not highlighted.
                            lastUpdHtmlRow = CType(e.Item.FindControl("rwSeleceted"), HtmlTableRow)
                            If CType(RptProcedReqitem.Items(SlNo).FindControl("hidProcdreCode"), HtmlInputHidden).Value <> "" Then
                                lastUpdHtmlRow.Style.Item(HtmlTextWriterStyle.BackgroundColor) = "#FFCBA4"
                            End If
                            CType(procodctl.FindControl("txtAlias"), HtmlInputText).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("lblAlias"), Label).Text

                            CType(procodctl.FindControl("txtTax"), HtmlInputText).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxDesc"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hdnTaxDesc"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxDesc"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hdnTaxCode"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCode"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hdnTaxPer"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxPerc"), HtmlInputHidden).Value

                            CType(procodctl.FindControl("txtTaxper"), HtmlInputText).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxPerc"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("txtTaxAmt"), HtmlInputText).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxAmount"), HtmlInputHidden).Value

                            CType(procodctl.FindControl("hdnTotTaxCh"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCash"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hdnTotTaxCr"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCredit"), HtmlInputHidden).Value
                            CType(procodctl.FindControl("hdnTaxSplitPer"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxSplitPerc"), HtmlInputHidden).Value

                            ' The item's zero-rate flag is carried into the footer so the
                            ' zero-rate check in AddRow applies the same rule when the edit is
                            ' saved.
                            CType(procodctl.FindControl("hidFootprocedureAllowZeroRate"), HtmlInputHidden).Value = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemProcedureAllowZeroRate"), HtmlInputHidden).Value
                            procodctl = Nothing
                        Else
                            CType(RptProcedReqitem.Items(SlNo).FindControl("rwSeleceted"), HtmlTableRow).Style.Item(HtmlTextWriterStyle.BackgroundColor) = "White"
                        End If

                    Next
                    Dim footer As Control = Me.RptProcedReq.Controls(Me.RptProcedReq.Controls.Count - 1).Controls(0)
                    ' After the loop, the insured checkbox is disabled when hdnsccode is empty, or
                    ' when the page was opened with Split=Y from the OP screen. Otherwise it is
                    ' enabled again.
                    If hdnsccode.Value = "" Or (Request("Split") = "Y" And Request("from") = "op") Then
                        _genFun.RunScript(Me, "$('#RptProcedReq_chkInsured').attr('disabled', true);", True)
                    Else
                        _genFun.RunScript(Me, "$('#RptProcedReq_chkInsured').removeAttr('disabled');", True)
                    End If
                    footer = Nothing
                    RptProcedReqitem = Nothing
                ' DeleteRow rebuilds _DtData from the grid in one of two ways, depending on
                ' hdnedit. In edit mode ("E") every item is kept and the target is flagged Removed
                ' = 1, so the removal stays in the data for later saving. Otherwise the target
                ' item is left out altogether. Slno is still the loop position plus one, so
                ' deleting the second of three items gives Slno 1 and 3. ItemSlno keeps each
                ' label's serial.
                Case "DeleteRow"
                    Dim RptProcedReqitem As Repeater = Me.RptProcedReq
                    _DtData.Clear()

                    For SlNo = 0 To RptProcedReqitem.Items.Count - 1
                        If hdnedit.Value.Trim = "E" Then
                            newRow = _DtData.NewRow
                            newRow("Slno") = SlNo + 1
                            newRow("Procedure") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblprocedure"), Label).Text
                            newRow("ProcedureCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProcdreCode"), HtmlInputHidden).Value
                            newRow("doctor") = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldoctor"), Label).Text
                            newRow("doCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProDoCode"), HtmlInputHidden).Value
                            newRow("Units") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblunit"), Label).Text
                            newRow("Rate") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblrate"), Label).Text
                            newRow("Disc%") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldicper"), Label).Text, 2)
                            newRow("DiscAmt") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldisamt"), Label).Text, Convert.ToInt32(decimalCount))
                            newRow("NetAmt") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblnetamt"), Label).Text, Convert.ToInt32(decimalCount))
                            newRow("Ded%") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduper"), Label).Text, 2)
                            newRow("Deduct") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduct"), Label).Text, Convert.ToInt32(decimalCount))
                            newRow("Co%") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblcoper"), Label).Text, 2)
                            newRow("CoPayAmt") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblcopay"), Label).Text, Convert.ToInt32(decimalCount))
                            newRow("DiscAuth") = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldisauth"), Label).Text
                            newRow("DiscAuthCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDcAuthCode"), HtmlInputHidden).Value
                            newRow("DiscountCategory") = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldiscateg"), Label).Text
                            newRow("DiscountCategoryCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDiscCtegoryCode"), HtmlInputHidden).Value
                            newRow("Insured") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidInsur"), HtmlInputHidden).Value
                            newRow("Saved") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidSavd"), HtmlInputHidden).Value
                            newRow("Edited") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidEditd"), HtmlInputHidden).Value
                            newRow("ItemSlno") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblslno"), Label).Text
                            newRow("RPC_CNT") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidRPCCNT"), HtmlInputHidden).Value
                            newRow("RPC_CODE") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidRPCCODE"), HtmlInputHidden).Value
                            newRow("Approval") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidApproval"), HtmlInputHidden).Value
                            newRow("Status") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidStatus"), HtmlInputHidden).Value
                            newRow("OrgDisc%") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDiscper"), HtmlInputHidden).Value
                            newRow("OrgDed%") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDeductper"), HtmlInputHidden).Value
                            newRow("OrgDeduct") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDeductamt"), HtmlInputHidden).Value
                            newRow("OrgCo%") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidCopayper"), HtmlInputHidden).Value
                            newRow("OrgBasedOn") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidBasedOn"), HtmlInputHidden).Value
                            newRow("Actrate") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidrate"), HtmlInputHidden).Value
                            newRow("Schrate") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidSchrate"), HtmlInputHidden).Value
                            newRow("Rateedit") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProrateedit"), HtmlInputHidden).Value
                            newRow("Show") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidShow"), HtmlInputHidden).Value
                            newRow("Alias") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblAlias"), Label).Text

                            ' Only the item whose serial equals CommandArgument is flagged
                            ' removed. Every other item keeps the Removed value it was rendered
                            ' with, so earlier removals survive.
                            If e.CommandArgument = CType(RptProcedReqitem.Items(SlNo).FindControl("lblslno"), Label).Text Then
                                newRow("Removed") = 1
                            Else
                                newRow("Removed") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidRemovd"), HtmlInputHidden).Value
                            End If

                            newRow("TaxDesc") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxDesc"), HtmlInputHidden).Value
                            newRow("TaxCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCode"), HtmlInputHidden).Value
                            newRow("TaxPerc") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxPerc"), HtmlInputHidden).Value
                            newRow("TotTaxAmount") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxAmount"), HtmlInputHidden).Value
                            newRow("TotTaxAmountCash") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCash"), HtmlInputHidden).Value
                            newRow("TotTaxAmountCredit") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCredit"), HtmlInputHidden).Value
                            newRow("TaxSplitPerc") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxSplitPerc"), HtmlInputHidden).Value
                            newRow("AllowZeroRate") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemProcedureAllowZeroRate"), HtmlInputHidden).Value
                            _DtData.Rows.Add(newRow)
                        Else
                            ' Outside edit mode the item is simply skipped when its serial
                            ' matches, which drops it from the rebound grid.
                            If e.CommandArgument <> CType(RptProcedReqitem.Items(SlNo).FindControl("lblslno"), Label).Text Then
                                newRow = _DtData.NewRow
                                newRow("Slno") = SlNo + 1
                                newRow("Procedure") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblprocedure"), Label).Text
                                newRow("ProcedureCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProcdreCode"), HtmlInputHidden).Value
                                newRow("doctor") = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldoctor"), Label).Text
                                newRow("doCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProDoCode"), HtmlInputHidden).Value
                                newRow("Units") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblunit"), Label).Text
                                newRow("Rate") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblrate"), Label).Text
                                newRow("Disc%") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldicper"), Label).Text, 2)
                                newRow("DiscAmt") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldisamt"), Label).Text, Convert.ToInt32(decimalCount))
                                newRow("NetAmt") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblnetamt"), Label).Text, Convert.ToInt32(decimalCount))
                                newRow("Ded%") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduper"), Label).Text, 2)
                                newRow("Deduct") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lbldeduct"), Label).Text, Convert.ToInt32(decimalCount))
                                newRow("Co%") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblcoper"), Label).Text, 2)
                                newRow("CoPayAmt") = FormatNumber(CType(RptProcedReqitem.Items(SlNo).FindControl("lblcopay"), Label).Text, Convert.ToInt32(decimalCount))
                                newRow("DiscAuth") = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldisauth"), Label).Text
                                newRow("DiscAuthCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDcAuthCode"), HtmlInputHidden).Value
                                newRow("DiscountCategory") = CType(RptProcedReqitem.Items(SlNo).FindControl("lbldiscateg"), Label).Text
                                newRow("DiscountCategoryCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDiscCtegoryCode"), HtmlInputHidden).Value
                                newRow("Insured") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidInsur"), HtmlInputHidden).Value
                                newRow("Saved") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidSavd"), HtmlInputHidden).Value
                                newRow("Edited") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidEditd"), HtmlInputHidden).Value
                                newRow("ItemSlno") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblslno"), Label).Text
                                newRow("RPC_CNT") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidRPCCNT"), HtmlInputHidden).Value
                                newRow("RPC_CODE") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidRPCCODE"), HtmlInputHidden).Value
                                newRow("Approval") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidApproval"), HtmlInputHidden).Value
                                newRow("Status") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidStatus"), HtmlInputHidden).Value
                                newRow("OrgDisc%") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDiscper"), HtmlInputHidden).Value
                                newRow("OrgDed%") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDeductper"), HtmlInputHidden).Value
                                newRow("OrgDeduct") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidDeductamt"), HtmlInputHidden).Value
                                newRow("OrgCo%") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidCopayper"), HtmlInputHidden).Value
                                newRow("OrgBasedOn") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidBasedOn"), HtmlInputHidden).Value
                                newRow("Actrate") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidrate"), HtmlInputHidden).Value
                                newRow("Schrate") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidSchrate"), HtmlInputHidden).Value
                                newRow("Rateedit") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidProrateedit"), HtmlInputHidden).Value
                                newRow("Show") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidShow"), HtmlInputHidden).Value
                                newRow("Alias") = CType(RptProcedReqitem.Items(SlNo).FindControl("lblAlias"), Label).Text
                                If e.CommandArgument = CType(RptProcedReqitem.Items(SlNo).FindControl("lblslno"), Label).Text Then
                                    newRow("Removed") = 1
                                Else
                                    newRow("Removed") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidRemovd"), HtmlInputHidden).Value
                                End If

                                newRow("TaxDesc") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxDesc"), HtmlInputHidden).Value
                                newRow("TaxCode") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCode"), HtmlInputHidden).Value
                                newRow("TaxPerc") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxPerc"), HtmlInputHidden).Value
                                newRow("TotTaxAmount") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxAmount"), HtmlInputHidden).Value
                                newRow("TotTaxAmountCash") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCash"), HtmlInputHidden).Value
                                newRow("TotTaxAmountCredit") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxCredit"), HtmlInputHidden).Value
                                newRow("TaxSplitPerc") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemTaxSplitPerc"), HtmlInputHidden).Value
                                newRow("AllowZeroRate") = CType(RptProcedReqitem.Items(SlNo).FindControl("hidItemProcedureAllowZeroRate"), HtmlInputHidden).Value
                                _DtData.Rows.Add(newRow)
                            End If
                        End If
                    Next

                    ' The table is committed and CalculateAmount runs before binding, the same
                    ' order AddRow uses, so the rebound grid reflects the reduced set of lines.
                    _DtData.AcceptChanges()
                    CalculateAmount()
                    RptProcedReq.DataSource = _DtData
                    RptProcedReq.DataBind()

                    ' After a delete, the footer doctor is reset to the page's default doctor
                    ' (txtDoctor and HidDocCode) so the next entry starts from that default.
                    Dim footer As Control = Me.RptProcedReq.Controls(Me.RptProcedReq.Controls.Count - 1).Controls(0)
                    CType(footer.FindControl("txtproDoctor"), HtmlInputText).Value = txtDoctor.Value
                    CType(footer.FindControl("hidFootDoCode"), HtmlInputHidden).Value = HidDocCode.Value

                    ' Same checkbox rule as after EditRow, except this one only tests hdnsccode
                    ' and ignores the Split query value.
                    If hdnsccode.Value = "" Then
                        _genFun.RunScript(Me, "$('#RptProcedReq_chkInsured').attr('disabled', true);", True)
                    Else
                        _genFun.RunScript(Me, "$('#RptProcedReq_chkInsured').removeAttr('disabled');", True)
                    End If
                    footer = Nothing
                    _genFun.RunScript(Me, "InsertTaxDetails('" & HttpUtility.JavaScriptStringEncode(hidDefTaxDesc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxCode.Value) & "', '', '', '', '', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxPerc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxSplitPerc.Value) & "');", True)
                    Me.RptProcedReq.Controls(Me.RptProcedReq.Controls.Count - 1).Controls(0).FindControl("TxtProcedurelist").Focus()

                    RptProcedReqitem = Nothing
                ' ClearTxt empties the footer entry. Text fields are cleared, and numeric fields
                ' become zero with decimalCount places, except the discount and tax percentages,
                ' which use 2. The insured box is unchecked and the doctor returns to the page
                ' default. Only the listed fields are reset; hidden fields such as hidFootItemSlno
                ' and hidFootprocedureCode keep their values.
                Case "ClearTxt"
                    Dim procod As Control = Me.RptProcedReq.Controls(Me.RptProcedReq.Controls.Count - 1).Controls(0)
                    CType(procod.FindControl("txtAlias"), HtmlInputText).Value = ""
                    CType(procod.FindControl("TxtProcedurelist"), HtmlInputText).Value = ""
                    CType(procod.FindControl("txtproDoctor"), HtmlInputText).Value = ""
                    CType(procod.FindControl("txtUnits"), HtmlInputText).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("txtRate"), HtmlInputText).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("txtDiscPercentage"), HtmlInputText).Value = FormatNumber(0, 2)
                    CType(procod.FindControl("txtDiscAmount"), HtmlInputText).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("txtNetAmount"), HtmlInputText).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("txtDeductPerc"), HtmlInputText).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("txtDeduct"), HtmlInputText).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("txtCoPaymentPerc"), HtmlInputText).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("txtCopaymentAmount"), HtmlInputText).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("txtDiscAuthority"), HtmlInputText).Value = ""
                    CType(procod.FindControl("chkInsured"), CheckBox).Checked = False
                    CType(procod.FindControl("txtDiscountCategory"), HtmlInputText).Value = ""


                    'Default doctor refreshed while adding procedure
                    CType(procod.FindControl("txtproDoctor"), HtmlInputText).Value = txtDoctor.Value
                    CType(procod.FindControl("hidFootDoCode"), HtmlInputHidden).Value = HidDocCode.Value


                    CType(procod.FindControl("txtTax"), HtmlInputText).Value = ""
                    CType(procod.FindControl("hdnTaxDesc"), HtmlInputHidden).Value = ""
                    CType(procod.FindControl("hdnTaxCode"), HtmlInputHidden).Value = ""
                    CType(procod.FindControl("hdnTaxPer"), HtmlInputHidden).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("hdnTotTaxCh"), HtmlInputHidden).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("hdnTotTaxCr"), HtmlInputHidden).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("txtTaxper"), HtmlInputText).Value = FormatNumber(0, 2)
                    CType(procod.FindControl("txtTaxAmt"), HtmlInputText).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("hdnTotTaxCr"), HtmlInputHidden).Value = FormatNumber(0, Convert.ToInt32(decimalCount))
                    CType(procod.FindControl("hdnTaxSplitPer"), HtmlInputHidden).Value = FormatNumber(0, Convert.ToInt32(decimalCount))

                    ' "N" restores the strict rule, so a new entry must have a rate above zero
                    ' unless a picked procedure sets another flag.
                    CType(procod.FindControl("hidFootprocedureAllowZeroRate"), HtmlInputHidden).Value = "N"
                    _genFun.RunScript(Me, "InsertTaxDetails('" & HttpUtility.JavaScriptStringEncode(hidDefTaxDesc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxCode.Value) & "', '', '', '', '', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxPerc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxSplitPerc.Value) & "');", True)
                    procod = Nothing
                    ' Repeats the default-doctor reset and the insured-checkbox rule on a fresh
                    ' lookup of the footer, then sends the default-tax script a second time.
                    Dim footer As Control = Me.RptProcedReq.Controls(Me.RptProcedReq.Controls.Count - 1).Controls(0)
                    CType(footer.FindControl("txtproDoctor"), HtmlInputText).Value = txtDoctor.Value
                    CType(footer.FindControl("hidFootDoCode"), HtmlInputHidden).Value = HidDocCode.Value
                    If hdnsccode.Value = "" Then
                        _genFun.RunScript(Me, "$('#RptProcedReq_chkInsured').attr('disabled', true);", True)
                    Else
                        _genFun.RunScript(Me, "$('#RptProcedReq_chkInsured').removeAttr('disabled');", True)
                    End If
                    footer = Nothing
                    _genFun.RunScript(Me, "InsertTaxDetails('" & HttpUtility.JavaScriptStringEncode(hidDefTaxDesc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxCode.Value) & "', '', '', '', '', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxPerc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxSplitPerc.Value) & "');", True)
            End Select

            ' Shared closing steps for every command. Controls are disabled on the server, and the
            ' client disableControls script also runs when the page came from the OP screen. Every
            ' element with the enable class is disabled by script.
            DisableControls()
            If Request("from") = "op" Then
                _genFun.RunScript(Me, "disableControls();", True)
            End If
            _genFun.RunScript(Me, "$('.enable').attr('disabled', 'disabled');", True)

            _genFun.ConvertToDate(lblBillDate.InnerText, _dBilldate, "dd/MM/yyyy")
            ' When editing an existing bill, CheckBackDateEditing("C", hidBilldate) decides
            ' whether back-dated changes are allowed. An item loses its delete image when its
            ' RPC_CODE is not "OT" or the flag is False. Either case also hides the page's
            ' btndelete. A False flag additionally hides each item's ImageButton1. Example: with
            ' the flag True, only "OT" items keep their delete image. With no items in the grid,
            ' btndelete is left as it was.
            If hdnedit.Value = "E" Then
                Dim flag As Boolean = CheckBackDateEditing("C", hidBilldate.Value)
                For i = 0 To RptProcedReq.Items.Count - 1
                    If CType(RptProcedReq.Items(i).FindControl("hidRPCCODE"), HtmlInputHidden).Value <> "OT" Or flag = False Then
                        CType(RptProcedReq.Items(i).FindControl("imgDelete"), ImageButton).Visible = False
                        btndelete.Visible = False
                        If flag = False Then
                            CType(RptProcedReq.Items(i).FindControl("ImageButton1"), ImageButton).Visible = False
                        End If
                    End If
                Next
            End If


            ' Reads the parameter row for the session's HoCode and sets the header item's column
            ' caption. It shows "CPT Code" when opc_cptentryinbilling is "Y" and "Alias" for any
            ' other value. With no row, or a DBNull value, the caption is left unchanged. A
            ' missing HoCode in session throws, which is caught below.
            Dim rps As New RegistrationBLL
            Dim DtHdr As DataTable
            DtHdr = rps.GetParamData(Session("HoCode").ToString)
            If DtHdr.Rows.Count > 0 AndAlso Not IsDBNull(DtHdr.Rows(0).Item("opc_cptentryinbilling")) Then
                If DtHdr.Rows(0).Item("opc_cptentryinbilling").ToString = "Y" Then

                    CType(RptProcedReq.Controls(0).Controls(0).FindControl("lblalias"), Label).Text = "CPT Code"
                Else
                    CType(RptProcedReq.Controls(0).Controls(0).FindControl("lblalias"), Label).Text = "Alias"
                End If
            End If
        Catch ex As Exception
            ' The log entry records this method's name, the exception message and the request's
            ' raw URL. The exception is not rethrown, so the page still renders with whatever
            ' state the command reached.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
End Class
