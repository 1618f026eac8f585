' Handles the patient search on the outpatient billing page: it resets the bill header, checks
' that the patient can be billed, fills the header from the patient record, and primes the
' procedure grid and the tax and co-pay panels. State is split between server controls, hidden
' fields that carry values across postbacks, and jQuery snippets queued through
' GenFunction.RunScript for the browser to run. There are two paths. When hdfrom is "op", visit,
' doctor and edit mode come from the query string and the header stays locked. Otherwise bill
' type, doctor and customer come from the patient record. editenable runs only after every check
' has passed.
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware.CAS.Domain

Partial Public Class OP_OPBilling
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Steps run in a fixed order: tax flag, header reset, grid rebuild, patient number, death and
    ''' block checks, patient lookup, bill-type branch, visit status, due amount, co-pay panel. A
    ''' failed check shows a warning, hides the loading overlay and returns; if that happens before
    ''' the patient lookup, the header stays blank because it was cleared first.
    ''' </summary>
    Protected Sub btnPatientSearch_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim _SrvMethods As New OPBillBLL()
        Dim _SrvPatReg As New PatientBLL()
        Dim dtNA As New DataTable
        Dim objGenFun As New GenFunction

        Try
            Dim LandingStatus As Integer

            Dim blkstop As String
            Dim blkmsg As String
            Dim balamt As Double

            Try

                ' The tax flag depends only on the visit in the query string, not on the patient
                ' entered.
                If Not IsNothing(Request("visitslno")) Then
                    If Request("visitslno").Trim.Length > 0 Then
                        Dim dtTaxRqd As New DataTable()
                        dtTaxRqd = _SrvMethods.GetTaxDetailsOfVisit(Request("visitslno").Trim)
                        If Not IsNothing(dtTaxRqd) AndAlso dtTaxRqd.Rows.Count > 0 Then
                            ' A visit row whose VSC_TAXREQ is null counts as taxable ("Y"); no
                            ' row, no visitslno or a blank one gives "N".
                            hdnTaxRqd.Value = IIf(IsDBNull(dtTaxRqd.Rows(0)("VSC_TAXREQ")), "Y", dtTaxRqd.Rows(0)("VSC_TAXREQ"))
                        Else
                            hdnTaxRqd.Value = "N"
                        End If
                    Else
                        hdnTaxRqd.Value = "N"
                    End If
                Else
                    hdnTaxRqd.Value = "N"
                End If

                'Assign patientinformation on Blank 
                txtPatientName.Value = ""
                txtSalutation.Value = ""
                hidSalutation.Value = ""
                txtPatientType.Value = ""
                hidPatientType.Value = ""
                txtCustomer.Value = ""
                hidCustCode.Value = ""
                ' The bill number depends on the bill type, so it is computed here from the
                ' dropdown's current value and again once the bill type is settled for this
                ' patient.
                lblBillNo.InnerText = _SrvMethods.GetRPNo(System.Web.HttpContext.Current.Session("BLCode").ToString, ddlBill.SelectedValue, System.Web.HttpContext.Current.Session("HoCode").ToString)
                hdvisitslno.Value = ""
                ' "S" marks a new bill; the console path switches it to "E" when an rpcslno is
                ' passed.
                hdnedit.Value = "S"
                hdninsslno.Value = ""
                hdnsccode.Value = ""
                lblinsurance.InnerText = ""
                hidVisit.Value = ""
                ' Reopens the insured checkbox in the browser for the new search.
                objGenFun.RunScript(Me, "$('#chkInsured').removeAttr('disabled'); ", True)
                ' hidFromMethod "D" keeps the doctor already chosen. The non-console path resets
                ' the flag later in this method, so it lasts for one search only.
                If hidFromMethod.Value <> "D" Then
                    txtDoctor.Value = ""
                    HidDocCode.Value = ""
                End If

                ' Only the non-console path rebuilds the procedure grid and zeroes the totals; on
                ' the console path the existing grid is left in place.
                If hdfrom.Value <> "op" Then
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
                    _DtData.Columns.Add("OrgDisc%")
                    _DtData.Columns.Add("OrgDed%")
                    _DtData.Columns.Add("OrgDeduct")
                    _DtData.Columns.Add("OrgCo%")
                    _DtData.Columns.Add("OrgBasedOn")
                    _DtData.Columns.Add("Actrate")
                    _DtData.Columns.Add("Schrate")
                    _DtData.Columns.Add("Approval")
                    _DtData.Columns.Add("Status")
                    _DtData.Columns.Add("Rateedit")
                    _DtData.Columns.Add("Alias")
                    _DtData.Columns.Add("TaxDesc")
                    _DtData.Columns.Add("TaxCode")
                    _DtData.Columns.Add("TaxPerc")
                    _DtData.Columns.Add("TotTaxAmount")
                    _DtData.Columns.Add("TotTaxAmountCash")
                    _DtData.Columns.Add("TotTaxAmountCredit")
                    _DtData.Columns.Add("TaxSplitPerc")
                    _DtData.Columns.Add("AllowZeroRate")
                    ' Binding a table with no rows renders only the header and footer templates.
                    ' That is why Controls(0) is the header below and the last control is the
                    ' footer row used for doctor and procedure entry.
                    RptProcedReq.DataSource = _DtData
                    RptProcedReq.DataBind()
                    Dim _dtTable As DataTable = New RegistrationBLL().GetParamData(Session("HoCode").ToString)
                    If _dtTable.Rows.Count > 0 Then
                        If Not IsDBNull(_dtTable.Rows(0).Item("opc_cptentryinbilling")) Then
                            If _dtTable.Rows(0).Item("opc_cptentryinbilling").ToString = "Y" Then
                                ' The header column reads "CPT Code" when the parameter is "Y" and
                                ' "Alias" for any other non-null value. With no parameter row, or
                                ' a null value, the label keeps its markup text.
                                CType(RptProcedReq.Controls(0).Controls(0).FindControl("lblalias"), Label).Text = "CPT Code"
                            Else
                                CType(RptProcedReq.Controls(0).Controls(0).FindControl("lblalias"), Label).Text = "Alias"
                            End If
                        End If
                    End If

                    ' Every total is reset to zero, shown with decimalCount places and no digit
                    ' grouping; with decimalCount 2 this gives "0.00" in the current culture's
                    ' format.
                    lblGross.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    lblDiscount.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    lblNet.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)

                    lblNonInsured.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    lblCoPayment.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    lblDuduct.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    lblPatientPay.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    lblCreditAmount.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    lblTax.InnerHtml = FormatNumber("0", Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    hidTotalTaxCash.Value = FormatNumber("0", Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    hidTotalTaxCredit.Value = FormatNumber("0", Convert.ToInt32(decimalCount), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    ' Lets the browser reset its tax state for the emptied grid.
                    objGenFun.RunScript(Me, "InitTaxSettings(); ", True)

                End If
                objGenFun.RunScript(Me, "$('.enable').removeAttr('disabled'); ", True)

                Dim PatientID As String = ""

                If txtPatientID.Value.Trim.Length > 0 Then
                    ' The typed number is normalized first, so the death, block, patient and due
                    ' lookups all use the converted form.
                    txtPatientID.Value = _SrvPatReg.PatientNumberConvert(txtPatientID.Value.Trim)
                    hidPtId.Value = txtPatientID.Value
                    PatientID = txtPatientID.Value
                End If

                ' Reached with an empty value only when nothing was typed; an entry that is only
                ' spaces was never converted and is not empty, so it goes on to the lookups.
                If String.IsNullOrEmpty(txtPatientID.Value) Then

                    objGenFun.RunScript(Me, "ShowError('Warning() ','Enter patient no .');", False)
                    txtPatientID.Focus()
                    objGenFun.RunScript(Me, "$('#divLoading').css('display', 'none');", True)
                    Exit Sub
                End If
                If hdfrom.Value <> "op" Then
                    Dim DeadPatientCount As String = ""
                    ' The result is compared as a string, so any value other than "0" blocks the
                    ' search, including an empty result.
                    DeadPatientCount = _registrationBLL.CheckDeathOfPatient(txtPatientID.Value, 0)

                    If DeadPatientCount <> "0" Then
                        objGenFun.RunScript(Me, "ShowError('Warning','Patient already declared dead.');", False)
                        txtPatientID.Focus()
                        objGenFun.RunScript(Me, "$('#divLoading').css('display', 'none');", True)
                        Exit Sub
                    End If

                    'Get the block details of a patient
                    dtNA = _SrvMethods.GetRPBlockPatient(PatientID)
                    ' Any block row shows its message. Only Ptc_Stop "Y" stops the search, in
                    ' which case the message is shown a second time with a "Patient blocked."
                    ' prefix.
                    If dtNA.Rows.Count > 0 Then

                        blkstop = dtNA.Rows(0).Item("Ptc_Stop").ToString

                        blkmsg = dtNA.Rows(0).Item("msg").ToString

                        objGenFun.RunScript(Me, "ShowError('Warning','" & HttpUtility.JavaScriptStringEncode(blkmsg) & "');", False)
                        If blkstop = "Y" Then

                            objGenFun.RunScript(Me, "ShowError('Warning','Patient blocked. " & HttpUtility.JavaScriptStringEncode(blkmsg) & "');", False)
                            txtPatientID.Focus()
                            objGenFun.RunScript(Me, "$('#divLoading').css('display', 'none');", True)
                            Exit Sub
                        End If

                    End If
                End If

                ' The patient lookup replaces the table, so the block row read above is not
                ' reused.
                dtNA.Clear()
                dtNA = _SrvMethods.GetRPPatient(PatientID)

                ' Only the first matching row fills the header.
                If dtNA.Rows.Count > 0 Then
                    txtPatientName.Value = dtNA.Rows(0).Item("ptc_ptname").ToString
                    txtSalutation.Value = dtNA.Rows(0).Item("SAC_DESC").ToString
                    hidSalutation.Value = dtNA.Rows(0).Item("sa_code").ToString
                    txtPatientType.Value = dtNA.Rows(0).Item("PTC_DESC").ToString
                    hidPatientType.Value = dtNA.Rows(0).Item("pt_code").ToString
                    txtCustomer.Value = dtNA.Rows(0).Item("CUC_NAME").ToString
                    hidCustCode.Value = dtNA.Rows(0).Item("cu_code").ToString
                    ' hidPtId keeps the number the patient was found under for later postbacks.
                    hidPtId.Value = txtPatientID.Value.Trim
                Else
                    objGenFun.RunScript(Me, "ShowError('Warning','No such patient');", False)
                    txtPatientID.Focus()
                    objGenFun.RunScript(Me, "$('#divLoading').css('display', 'none');", True)
                    Exit Sub
                End If

                ' The console path forces an "O" bill with no customer, whatever the patient's own
                ' type is.
                If hdfrom.Value = "op" Then
                    ddlBill.SelectedValue = "O"
                    txtCustomer.Value = ""
                    hidCustCode.Value = ""
                    txtCustomer.Disabled = True
                    lblBillNo.InnerText = _SrvMethods.GetRPNo(System.Web.HttpContext.Current.Session("BLCode").ToString, "O", System.Web.HttpContext.Current.Session("HoCode").ToString)

                    ' Outlet and counter codes go into Session from the query string, so later
                    ' server code reads them without the request.
                    Session("OutletCode") = Request("OutletCode").ToString()
                    Session("CounterCode") = Request("CounterCode").ToString()
                    hdvisitslno.Value = Request("visitslno")
                    hdnvisitdate.Value = Request("visitdate").ToString
                    Dim dtdate As New DataTable
                    dtdate = _SrvMethods.GetDate()
                    If dtdate.Rows.Count > 0 Then
                        ' The bill date comes from the working date returned by GetDate. Only when
                        ' it returns no row does the server clock supply it, in dd/MM/yyyy with
                        ' invariant culture.
                        lblBillDate.InnerText = objGenFun.GetDateString(CDate(dtdate.Rows(0)("opd_wdate")), "dd/MM/yyyy")
                    Else
                        lblBillDate.InnerText = System.DateTime.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                    End If
                    txtDoctor.Value = Request("docname")
                    HidDocCode.Value = Request("doccode")
                    hdnconsoleedit.Value = Request("editmode")
                    txtPatientID.Disabled = True
                    ddlBill.Enabled = False
                    txtDoctor.Disabled = True
                    ' Any non-empty rpcslno means an existing bill is being edited; its lines are
                    ' loaded further down.
                    If Request("rpcslno") <> "" Then
                        hdnedit.Value = "E"
                    End If
                    ' The footer row's doctor defaults to the visit's doctor, so new procedure
                    ' lines are charged to that doctor.
                    With RptProcedReq.Controls(RptProcedReq.Controls.Count - 1).Controls(0)
                        CType(.FindControl("txtproDoctor"), HtmlInputText).Value = Request("docname")
                        CType(.FindControl("hidFootDoCode"), HtmlInputHidden).Value = Request("doccode")
                    End With

                    GetTaxSettingsForDoctor(Request("doccode"))

                Else
                    If hidFromMethod.Value = "" Then
                        ' With no pending method flag, the bill type follows the patient's type,
                        ' and only a type "R" bill keeps the customer field.
                        ddlBill.SelectedValue = dtNA.Rows(0)("ptc_type").ToString
                        If ddlBill.SelectedValue.Trim <> "R" Then
                            txtCustomer.Value = ""
                            hidCustCode.Value = ""
                            txtCustomer.Disabled = True
                        End If
                    End If


                    ' Recomputed because the bill type may have just changed.
                    lblBillNo.InnerText = _SrvMethods.GetRPNo(System.Web.HttpContext.Current.Session("BLCode").ToString, ddlBill.SelectedValue, System.Web.HttpContext.Current.Session("HoCode").ToString)
                    If hidFromMethod.Value <> "D" Then
                        txtDoctor.Value = dtNA.Rows(0).Item("DOC_NAME").ToString
                        HidDocCode.Value = dtNA.Rows(0).Item("docode").ToString
                        With RptProcedReq.Controls(RptProcedReq.Controls.Count - 1).Controls(0)
                            CType(.FindControl("txtproDoctor"), HtmlInputText).Value = dtNA.Rows(0).Item("DOC_NAME").ToString
                            CType(.FindControl("hidFootDoCode"), HtmlInputHidden).Value = dtNA.Rows(0).Item("docode").ToString
                        End With
                        ' Tax settings are loaded for the patient's doctor before the script below
                        ' reads the default tax hidden fields.
                        GetTaxSettingsForDoctor(HidDocCode.Value)
                        objGenFun.RunScript(Me, "InsertTaxDetails('" & HttpUtility.JavaScriptStringEncode(hidDefTaxDesc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxCode.Value) & "', '', '', '', '', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxPerc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxSplitPerc.Value) & "');", True)
                    End If

                    ' Clearing the flag here makes a "D" or other value apply to this one search.
                    hidFromMethod.Value = ""


                    If ddlBill.SelectedValue = "R" Then
                        txtCustomer.Disabled = False
                    End If

                    ' For an "O" bill, any admitted status other than "N" disables Save and stops
                    ' before the visit checks, while the patient details stay filled in.
                    If ddlBill.SelectedValue = "O" Then
                        Dim AdmittedStatus As String = New RegistrationBLL().CheckPatientAdmittedStatus(PatientID)

                        If AdmittedStatus <> "N" Then
                            btSave.Enabled = False
                            objGenFun.RunScript(Me, "ShowError('Warning','Patient admitted');", False)

                            If txtDoctor.Value.Trim = "" Then
                                txtDoctor.Focus()
                            Else
                                With RptProcedReq.Controls(RptProcedReq.Controls.Count - 1).Controls(0)
                                    CType(.FindControl("TxtProcedurelist"), HtmlInputText).Focus()
                                End With
                            End If
                            objGenFun.RunScript(Me, "$('#divLoading').css('display', 'none');", True)
                            Exit Sub
                        End If
                        btSave.Enabled = True

                    Else
                        btSave.Enabled = True

                    End If


                End If

                ' Status 3, 4 and 5 each warn about the current doctor without stopping the
                ' search; any other value shows nothing here.
                LandingStatus = OnPatientNumberEntry()

                If LandingStatus = 3 Then
                    objGenFun.RunScript(Me, "ShowError('Warning','No visit for the doctor " & HttpUtility.JavaScriptStringEncode(txtDoctor.Value) & "');", False)

                ElseIf LandingStatus = 4 Then
                    objGenFun.RunScript(Me, "ShowError('Warning','Already billed for the doctor " & HttpUtility.JavaScriptStringEncode(txtDoctor.Value) & "');", False)
                ElseIf LandingStatus = 5 Then
                    objGenFun.RunScript(Me, "ShowError('Warning','OP final bill prepared/Started preparation against doctor " & HttpUtility.JavaScriptStringEncode(txtDoctor.Value) & "');", False)

                End If


                ' Only on the console path with an rpcslno are the saved bill lines loaded into
                ' the grid.
                If (hdfrom.Value = "op") And (Request("rpcslno") <> "") Then
                    LoadBilledDeatils(Request("rpcslno"), Request("id")) 'Load modified rp details

                End If

                ' With the due alert on and a positive balance, the due dialog is shown and focus
                ' is not moved. In every other case focus goes to the doctor box when it is blank,
                ' or else to the footer's procedure box.
                If _SrvMethods.DueAlertParameter() = "Y" Then

                    balamt = _SrvMethods.GetDueAmount(PatientID, Session("HoCode").ToString())
                    If balamt > 0 Then
                        ' The message joins the currency notation and the balance as plain text,
                        ' e.g. "... due amount of " + notation + " 150.5".
                        objGenFun.RunScript(Me, "$('#divconfirmation').text('This patient already having a due amount of " & HttpUtility.JavaScriptStringEncode(_SrvMethods.GetCurrencyNotation()) & " " & HttpUtility.JavaScriptStringEncode(balamt.ToString()) & "');" & "ShowDueAmount();", False)
                    Else
                        If txtDoctor.Value.Trim = "" Then
                            txtDoctor.Focus()
                        Else
                            With RptProcedReq.Controls(RptProcedReq.Controls.Count - 1).Controls(0)
                                CType(.FindControl("TxtProcedurelist"), HtmlInputText).Focus()
                            End With
                        End If

                    End If

                Else
                    If txtDoctor.Value.Trim = "" Then
                        txtDoctor.Focus()
                    Else
                        With RptProcedReq.Controls(RptProcedReq.Controls.Count - 1).Controls(0)
                            CType(.FindControl("TxtProcedurelist"), HtmlInputText).Focus()
                        End With
                    End If
                End If

                ' hdninsslno was cleared at the start of this method, so a value here was set by
                ' one of the calls made since.
                If hdninsslno.Value <> "" Then
                    Dim deductstatus As String = "N"

                    Dim TblBasedon As DataTable = New DataTable
                    TblBasedon = _SrvMethods.GetRPCoPayDeductPercg(hdninsslno.Value)
                    ' With no row the mode stays "N", which shows the net co-pay panel.
                    If TblBasedon.Rows.Count > 0 Then
                        deductstatus = TblBasedon.Rows(0)("Op_Coperbasedon").ToString()
                    End If

                    ' "N" shows the net co-pay panel, "G" the gross one and "D" discount after
                    ' co-pay. Any other value leaves all three panels as they were.
                    If deductstatus = "N" Then
                        objGenFun.RunScript(Me, "$('#DivCopayNet').show(); $('#DivCopayGross').hide();$('#DivDiscountAftCopay').hide();", True)
                    ElseIf deductstatus = "G" Then
                        objGenFun.RunScript(Me, "$('#DivCopayGross').show(); $('#DivCopayNet').hide();$('#DivDiscountAftCopay').hide();", True)
                    ElseIf deductstatus = "D" Then
                        objGenFun.RunScript(Me, "$('#DivDiscountAftCopay').show(); $('#DivCopayNet').hide();$('#DivCopayGross').hide();", True)
                    End If


                End If
                ' Reached only when no check returned early, so a failed search never reopens the
                ' header fields.
                editenable()
                objGenFun.RunScript(Me, "$('#divLoading').css('display', 'none');", True)
                ' Queued after the other scripts so the default tax row is inserted once the
                ' loading overlay has been hidden.
                objGenFun.RunScript(Me, "InsertTaxDetails('" & HttpUtility.JavaScriptStringEncode(hidDefTaxDesc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxCode.Value) & "', '', '', '', '', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxPerc.Value) & "', '" & HttpUtility.JavaScriptStringEncode(hidDefTaxSplitPerc.Value) & "');", True)

            Catch ex As Exception
                ' Errors are logged with the method name and request URL, and the overlay is
                ' hidden so the page stays usable; no message is shown to the user.
                objGenFun.RunScript(Me, "$('#divLoading').css('display', 'none');", True)
                objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            End Try
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' After a lookup the bill is a new one: the header fields that opening a saved bill locked
    ''' are open again, except on the OP console's path, which keeps them locked.
    ''' </summary>
    Private Sub editenable()
        ' txtCustomer is not touched here; the bill-type branch of the search already set whether
        ' it is enabled.
        If hdfrom.Value <> "op" Then
            ddlBill.Enabled = True
            txtPatientID.Disabled = False
            txtSalutation.Disabled = False
            txtPatientName.Disabled = False
        End If
    End Sub

End Class
