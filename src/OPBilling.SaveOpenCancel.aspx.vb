Imports System.Globalization
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Partial Class OP_OPBilling
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Handles the save button for three modes held in hdnedit: "S" saves a new bill, "E" updates a
    ''' loaded bill and "D" deletes one. Validation runs first, and each failure returns early. Each
    ''' warning script re-enables btSave and hides the loading overlay so the user can correct the
    ''' form and retry.
    ''' </summary>
    Protected Sub btnadvsav_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnadvsav.ServerClick
        Try

            'advance---



            If txtPatientID.Value.Trim <> hidPtId.Value.Trim Then
                _genFun.RunScript(Me, "ShowError('Warning','Change in patient id found');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                txtPatientID.Focus()
                Exit Sub
            End If
            Dim strbill As String = ""
            EditDelRights()
            ' A bill needs at least one procedure row. With none, focus moves to the
            ' TxtProcedurelist box found under the first child of the repeater's last control.
            If RptProcedReq.Items.Count <= 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Please enter procedure details ');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                Dim lastRepeaterItem As Control = RptProcedReq.Controls.Item(RptProcedReq.Controls.Count - 1).Controls.Item(0)
                Dim ProcDetail = DirectCast(lastRepeaterItem.FindControl("TxtProcedurelist"), HtmlInputText)
                ProcDetail.Focus()
                Exit Sub
            End If
            If hidSalutation.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Please Select salutation.');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                txtSalutation.Focus()
                Exit Sub
            End If
            If txtPatientName.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Please Enter Patient Name ');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                txtPatientName.Focus()
                Exit Sub
            End If
            If HidDocCode.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Please Select A Doctor.');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                txtDoctor.Focus()
                Exit Sub
            End If
            ' The user shift check applies only when the shift flag is "Y", the bill type is not
            ' "O", cash has not been collected and the mode is a new save. Any CheckUserShift
            ' result other than "0" is shown as the warning text.
            If hdnUserShift.Value = "Y" And ddlBill.SelectedValue <> "O" And hdnopccashcollect.Value <> "Y" And hdnedit.Value = "S" Then
                Dim UserShift As String = ""
                Dim objBillBLL As New BillingBLL()
                UserShift = objBillBLL.CheckUserShift(DateTime.Now, Session("UserCode"), Session("HoCode"))
                If UserShift <> "0" Then
                    ' Apostrophes are stripped because the message is placed inside a
                    ' single-quoted JavaScript string.
                    _genFun.RunScript(Me, "ShowError('Warning','" & UserShift.Replace("'", "") & "');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                    Exit Sub
                End If
            End If

            ' Each procedure row is rejected when discounts are not editable for the user and
            ' either the discount percent or the discount amount is above zero. Convert.ToDecimal
            ' throws on an empty or non-numeric label, and that exception ends in the Catch below.
            For idx = 0 To RptProcedReq.Items.Count - 1
                Dim lblDicper As Label = CType(RptProcedReq.Items(idx).FindControl("lbldicper"), Label)

                If Convert.ToDecimal(lblDicper.Text) > 0 And hfDiscountEditable.Value = "N" Then

                    _genFun.RunScript(Me, "ShowError('Warning','User donot have right to give discount more than 0 % . ');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                    lblDicper.Focus()
                    btSave.Visible = True
                    Exit Sub
                End If
                Dim lbldisamt As Label = CType(RptProcedReq.Items(idx).FindControl("lbldisamt"), Label)

                If Convert.ToDecimal(lbldisamt.Text) > 0 And hfDiscountEditable.Value = "N" Then

                    _genFun.RunScript(Me, "ShowError('Warning','User donot have right to give discount more than 0 . ');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                    lbldisamt.Focus()
                    btSave.Visible = True
                    Exit Sub
                End If
            Next
            Dim res As String

            ' Edits and deletes are first checked by CheckForOpBilling, using the bill serial, the
            ' mode, the client IP and the "from" query value, with an empty string when it is
            ' absent. Any result other than "success" is shown to the user and stops the save.
            If hdnedit.Value <> "S" Then
                res = OPBillBLL.CheckForOpBilling(hidrpcslno.Value, hdnedit.Value, _genFun.GetClientIPAddress(), IIf(Request("from") = Nothing, "", Request("from")))
                If res <> "success" Then
                    _genFun.RunScript(Me, "ShowError('Warning','" & res & "');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                    Exit Sub
                End If
            End If

            ' New bills take one of three paths by bill type. All three call SaveBilling and treat
            ' a non-empty result other than "False" as the new bill serial.
            If hdnedit.Value = "S" Then
                If ddlBill.SelectedValue = "O" Then

                    strbill = SaveBilling()
                    ' On success the returned serial is stored in both hidden serial fields before
                    ' Clear runs. Client script later reads hdrpcslno to build the consolidated
                    ' bill URL.
                    If strbill <> "" And strbill <> "False" Then
                        hidrpcslno.Value = strbill
                        hdrpcslno.Value = strbill
                        Clear()
                        ' With settlement "Y" the user is offered a print dialog. Otherwise an
                        ' info message is shown and focus returns to the patient ID box.
                        If hidSettlement.Value = "Y" Then
                            _genFun.RunScript(Me, " $('.enable').removeAttr('disabled'); $('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');$('#divconfirmation').text('Data saved successfully. Do you want to print?'); ShowPrintDialog();", False)
                        Else
                            _genFun.RunScript(Me, "ShowError('Info','Data saved successfully');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');$('#txtPatientID').focus();", False)
                        End If
                        ' When opened from the OP screen, the visit and doctor values are refilled
                        ' from the query string. The parent frame is then pointed at
                        ' ConsolidateBill.aspx, and client script assembles that URL from the
                        ' hidden fields.
                        If hdfrom.Value = "op" Then
                            hdvisitslno.Value = Request("visitslno")
                            HidDocCode.Value = Request("doccode")
                            ' SelDoctors is JavaScript-encoded because it is concatenated straight
                            ' into the script literal.
                            Dim SelDoctors As String = System.Web.HttpUtility.JavaScriptStringEncode(Request("SelDoctors"))
                            _genFun.RunScript(Me, "window.parent.$('#CallingPageDiv').attr('src', '../OP/ConsolidateBill.aspx?from=OPB&rpcslno=' + $('#hdrpcslno').val() + '&ptno=' + $('#hdptno').val() + '&visitslno=' + $('#hdvisitslno').val()+ '&opcslno=' + $('#hdnopcslno').val() + '&opno=' + $('#hdnopno').val()+'&DoCode=' + $('#HidDocCode').val()+'&isupdate='+$('#hdnupdated').val() + '&SelDoctors=" + SelDoctors & "');$('#divLoading').css('display', 'none');", False)
                        End If
                    End If
                ElseIf ddlBill.SelectedValue = "C" And hdnopccashcollect.Value = "N" Then
                    strbill = SaveBilling()
                    If strbill <> "" And strbill <> "False" Then
                        hidrpcslno.Value = strbill
                        hdrpcslno.Value = strbill
                        Clear()
                        _genFun.RunScript(Me, " $('.enable').removeAttr('disabled'); $('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');$('#divconfirmation').text('Data Saved Successfully.Do you want to Print?'); ShowPrintDialog();", False)
                    End If


                Else
                    strbill = SaveBilling()
                    If strbill <> "" And strbill <> "False" Then
                        hidrpcslno.Value = strbill
                        hdrpcslno.Value = strbill
                        Clear()
                        _genFun.RunScript(Me, " $('.enable').removeAttr('disabled'); $('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');$('#divconfirmation').text('Data Saved Successfully.Do you want to Print?'); ShowPrintDialog();", False)
                    End If
                End If

                ' This is queued on every new-save path, whatever the outcome. It disables the
                ' fields marked with the "enable" class.
                _genFun.RunScript(Me, "$('.enable').attr('disabled', 'disabled');$('#divLoading').css('display', 'none');", True)
            ElseIf (hdnedit.Value = "E" And ddlBill.SelectedValue = "O" Or hdnedit.Value = "E" And hdnopccashcollect.Value = "N") Then

                ' RPC_CANCEL "C" loaded from the bill marks it cancelled, and a cancelled bill
                ' cannot be edited.
                If hdnrpccancel.Value = "C" Then
                    _genFun.RunScript(Me, "ShowError('Warning','Cannot edit, Already Cancelled');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                Else
                    Dim strcashclose As String = ""
                    Dim obj As New OPBillBLL
                    ' GetOPdaycloseOPBill returns a numeric string, and a value above zero blocks
                    ' the edit as cash-closed. Convert.ToInt32 throws on text that is not an
                    ' integer.
                    strcashclose = obj.GetOPdaycloseOPBill(hdrpcslno.Value, Session("OpCounter").ToString())
                    ' Bills of type "O" opened from the OP screen skip the day-close block by
                    ' forcing the count to "0".
                    If Request("from") = "op" And ddlBill.SelectedValue = "O" Then strcashclose = "0"
                    If Convert.ToInt32(strcashclose) > 0 Then

                        _genFun.RunScript(Me, "ShowError('Warning','Cannot edit cash close is done');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                    Else
                        strbill = UpdateBilling()

                        If strbill <> "" And strbill <> "False" Then
                            ' The bill is reloaded from hidrpcslno after a successful update, and
                            ' Clear runs afterwards.
                            setsearchvalueBtn_Click(sender, e)
                            Clear()
                            _genFun.RunScript(Me, "ShowError('Info','Data Updated Successfully');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                            If hdfrom.Value = "op" Then
                                hdvisitslno.Value = Request("visitslno")
                                HidDocCode.Value = Request("doccode")
                                Dim SelDoctors As String = System.Web.HttpUtility.JavaScriptStringEncode(Request("SelDoctors"))
                                _genFun.RunScript(Me, "window.parent.$('#CallingPageDiv').attr('src', '../OP/ConsolidateBill.aspx?from=OPB&rpcslno=' + $('#hdrpcslno').val() + '&ptno=' + $('#hdptno').val() + '&visitslno=' + $('#hdvisitslno').val()+ '&opcslno=' + $('#hdnopcslno').val() + '&opno=' + $('#hdnopno').val()+'&DoCode=' + $('#HidDocCode').val()+'&isupdate='+$('#hdnupdated').val() + '&SelDoctors=" + SelDoctors & "');$('#divLoading').css('display', 'none');", False)
                            End If
                        Else
                            _genFun.RunScript(Me, "ShowError('Warning','Data cannot be updated');$('#btSave').removeAttr('disabled');$('#divLoading').css('display', 'none');", False)
                        End If
                    End If
                End If

            ElseIf (hdnedit.Value = "D" And hdnopccashcollect.Value = "N") Then
                If hdnrpccancel.Value = "C" Then
                    _genFun.RunScript(Me, "ShowError('Warning','Cannot edit, Bill already cancelled');$('#divLoading').css('display', 'none');", False)
                Else
                    Dim strcashclose As String = ""
                    Dim obj As New OPBillBLL
                    strcashclose = obj.GetOPdaycloseOPBill(hdrpcslno.Value, Session("OpCounter").ToString())
                    If Request("from") = "op" And ddlBill.SelectedValue = "O" Then strcashclose = "0"
                    If Convert.ToInt32(strcashclose) > 0 Then

                        _genFun.RunScript(Me, "ShowError('Warning','Cannot edit, Cash close is done');$('#divLoading').css('display', 'none');", False)
                    Else
                        ' DeleteBilling returns a Boolean, so strbill receives "True" or "False".
                        ' Only "True" passes the check below.
                        strbill = DeleteBilling()

                        If strbill <> "" And strbill <> "False" Then
                            Clear()
                            setsearchvalueBtn_Click(sender, e)
                            Clear() 'clear
                            _genFun.RunScript(Me, "ShowError('Info','Data deleted successfully');$('#divLoading').css('display', 'none');", False)
                            If hdfrom.Value = "op" Then
                                hdvisitslno.Value = Request("visitslno")
                                HidDocCode.Value = Request("doccode")
                                Dim SelDoctors As String = System.Web.HttpUtility.JavaScriptStringEncode(Request("SelDoctors"))
                                _genFun.RunScript(Me, "window.parent.$('#CallingPageDiv').attr('src', '../OP/ConsolidateBill.aspx?from=OPB&rpcslno=' + $('#hdrpcslno').val() + '&ptno=' + $('#hdptno').val() + '&visitslno=' + $('#hdvisitslno').val()+ '&opcslno=' + $('#hdnopcslno').val() + '&opno=' + $('#hdnopno').val()+'&DoCode=' + $('#HidDocCode').val()+'&isupdate='+$('#hdnupdated').val() + '&SelDoctors=" + SelDoctors & "');$('#divLoading').css('display', 'none');", False)
                            End If
                        Else
                            _genFun.RunScript(Me, "ShowError('Warning','Data cannot be deleted');$('#divLoading').css('display', 'none');", False)
                        End If
                    End If
                End If

            End If
            ' The overlay is hidden on the normal path and again in the Catch. Exceptions are only
            ' logged with the method name and raw URL, not rethrown, so the user sees no message
            ' for them.
            _genFun.RunScript(Me, "$('#divLoading').css('display', 'none');", False)
        Catch ex As Exception
            _genFun.RunScript(Me, "$('#divLoading').css('display', 'none');", False)
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

        '---newclose
    End Sub
    ''' <summary>
    ''' Loads the bill whose serial is in hidrpcslno and fills the form with it. It switches the
    ''' page to edit mode ("E") and works out whether the bill is cancelled, collected or refunded.
    ''' It then locks the page client-side when any of these holds. When no row is found, only the
    ''' "enable" fields are disabled.
    ''' </summary>
    Protected Sub setsearchvalueBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim objBill As New OPBillBLL()
        Dim dt As New DataTable()
        Dim dtBill As DataTable = objBill.Get_Searchpat(hidrpcslno.Value)
        Dim BillDate As Date
        If dtBill.Rows.Count > 0 Then
            Dim amount As Decimal
            ' The collection and cancel flags are reset before being recomputed from the loaded
            ' row.
            hdnopccashcollect.Value = ""
            hdnrpccancel.Value = ""
            hdrpcslno.Value = hidrpcslno.Value
            EditDelRights()
            ' RPD_DATE is formatted as "dd/MM/yyyy" text and parsed back into BillDate, so only
            ' day, month and year are passed on.
            _genFun.ConvertToDate(Convert.ToDateTime(dtBill.Rows(0)("RPD_DATE").ToString()).ToString("dd/MM/yyyy"), BillDate, "dd/MM/yyyy")
            txtPatientID.Value = dtBill.Rows(0)("PT_NO").ToString()
            ' This keeps hidPtId equal to the loaded patient number for the change check in
            ' btnadvsav_ServerClick.
            hidPtId.Value = dtBill.Rows(0)("PT_NO").ToString()
            ddlBill.SelectedValue = dtBill.Rows(0)("RPC_CACR").ToString()
            lblBillNo.InnerHtml = dtBill.Rows(0)("RP_NO").ToString()
            ' Assigning a Date to InnerHtml converts it to text using the current culture.
            lblBillDate.InnerHtml = BillDate
            txtSalutation.Value = dtBill.Rows(0)("SACNAME").ToString()
            hidSalutation.Value = dtBill.Rows(0)("SA_CODE").ToString()
            txtPatientName.Value = dtBill.Rows(0)("PTC_NAME").ToString()
            txtPatientType.Value = dtBill.Rows(0)("PTCDESC").ToString()
            hidPatientType.Value = dtBill.Rows(0)("RPC_PTCODE").ToString()
            txtDoctor.Value = dtBill.Rows(0)("DONAME").ToString()
            txtCustomer.Value = dtBill.Rows(0)("CUCNAME").ToString()
            hidCustCode.Value = dtBill.Rows(0)("CU_CODE").ToString()
            HidDocCode.Value = dtBill.Rows(0)("DO_CODE").ToString()
            hdrpcslno.Value = dtBill.Rows(0)("RPC_SLNO").ToString()
            hdvisitslno.Value = dtBill.Rows(0)("VSC_SLNO").ToString()
            ' Tax settings are looked up for the bill's doctor code.
            GetTaxSettingsForDoctor(dtBill.Rows(0)("DO_CODE").ToString())
            hdnedit.Value = "E"
            _genFun.RunScript(Me, "$('.enable').removeAttr('disabled');", True)
            hdnrpccancel.Value = dtBill.Rows(0)("RPC_CANCEL").ToString()
            If (hdnrpccancel.Value = "C") Then
                lblcancel.Visible = True
                lblcancel.Text = "Cancelled"
            Else
                lblcancel.Visible = False
            End If
            ' A bill counts as cash-collected only when both the collection counter code and the
            ' collecting user code are non-empty. Otherwise the flag is "N", which the edit and
            ' delete branches require.
            If (dtBill.Rows(0)("RPC_COLLCNCODE").ToString()) <> "" And (dtBill.Rows(0)("RPC_COLLUSCODE").ToString()) <> "" Then
                hdnopccashcollect.Value = "Y"
            Else
                hdnopccashcollect.Value = "N"
            End If
            ' The insurance record is looked up by bill date, patient number and HoCode, using the
            ' first row found. With none, the insurance fields are blanked. hdninsslno later feeds
            ' INS_SLNO in DeleteBilling.
            dt = objBill.GetRPInsslno(BillDate, txtPatientID.Value, Session("HoCode"), "")
            If dt.Rows.Count > 0 Then
                hdninsslno.Value = dt.Rows(0)("INS_SLNO").ToString()
                hdnsccode.Value = dt.Rows(0)("SC_CODE").ToString()
                lblinsurance.InnerHtml = dt.Rows(0)("scc_desc").ToString()
            Else
                hdninsslno.Value = ""
                hdnsccode.Value = ""
                lblinsurance.InnerHtml = ""
            End If

            ' In edit mode the bill type and patient identity fields are locked, so only bill
            ' details can change.
            ddlBill.Enabled = False
            txtPatientID.Disabled = True
            txtSalutation.Disabled = True
            txtPatientName.Disabled = True
            LoadBilledDeatils(hidrpcslno.Value, "")
            ' hdnapcbefore keeps the amount shown before editing, chosen by bill type: credit
            ' amount for "R", patient pay for "C" or "O", and net for "M".
            If dtBill.Rows(0)("RPC_TYPE").ToString() = "R" Then hdnapcbefore.Value = lblCreditAmount.InnerText
            If dtBill.Rows(0)("RPC_TYPE").ToString() = "C" Or dtBill.Rows(0)("RPC_TYPE").ToString() = "O" Then hdnapcbefore.Value = lblPatientPay.InnerText
            If dtBill.Rows(0)("RPC_TYPE").ToString() = "M" Then hdnapcbefore.Value = lblNet.InnerText

            amount = objBill.GetAmountBillRefund(hdrpcslno.Value)
            ' A collected, cancelled or refunded bill is locked client-side. The label shows
            ' "Cancelled" first, then the refund text, then "Settled Bill".
            If (hdnopccashcollect.Value = "Y" Or hdnrpccancel.Value = "C" Or amount > 0) Then
                lblcancel.Visible = True
                lblcancel.Text = "Settled Bill"
                If amount > 0 Then
                    ' The fifth FormatNumber argument, TriState.False, turns off digit grouping.
                    ' For example, 1500.5 with decimalCount 2 shows "Refunded Amount 1500.50" with
                    ' no thousands separator.
                    lblcancel.Text = "Refunded Amount " & FormatNumber(amount, Convert.ToInt32(decimalCount), , , TriState.False)

                End If
                If (hdnrpccancel.Value = "C") Then
                    lblcancel.Text = ""
                    lblcancel.Text = "Cancelled"
                End If
                ' Every input, select and textarea is disabled, then the search area, the search
                ' button and the close button are enabled again.
                _genFun.RunScript(Me, "$('input').attr('disabled', 'disabled');$('#divSearchTop input').removeAttr('disabled');$('select').attr('disabled', 'disabled');$('textarea').attr('disabled', 'disabled');$('#SearchBtn').removeAttr('disabled');$('#CloseButton').removeAttr('disabled');$('#CloseButton').val('Clear [Alt+C]');", True)
            Else
                lblcancel.Visible = False

            End If
            _genFun.RunScript(Me, " $('#CloseButton').val('Clear [Alt+C]');", True)
        Else
            _genFun.RunScript(Me, "$('.enable').attr('disabled', 'disabled'); ", True)
        End If
        _genFun.RunScript(Me, "$('#RptProcedReq_TxtProcedurelist').focus();", True)
        _genFun.RunScript(Me, "$('#divLoading').css('display', 'none');", True)
    End Sub

#Region "Opbill delete"
    ''' <summary>
    ''' Builds a cancellation request for the loaded bill and sends it through SaveOPBill in mode
    ''' "D". It returns True only when SaveOPBill returns an empty string. It returns False on any
    ''' other result or on an exception, which is logged.
    ''' </summary>
    Private Function DeleteBilling() As Boolean
        Dim objBill As New OPBillBLL()
        Dim OPBilling As New OPBillingsDTO()
        Dim logDto As New ApplogDto()
        Dim curDate As DateTime = DateTime.Now
        Dim lstData As List(Of OPBillingsDetailsDto)
        Dim strbill As String = ""
        Dim insert As Boolean
        Try


            ' The header carries the bill serial, type, customer, patient and insurance serial
            ' already loaded into the form.
            OPBilling.RPC_SLNO = hdrpcslno.Value
            OPBilling.RPC_CACR = ddlBill.SelectedValue
            OPBilling.CU_CODE = hidCustCode.Value
            OPBilling.PT_NO = txtPatientID.Value
            OPBilling.INS_SLNO = hdninsslno.Value
            'save detail
            Dim objOBDetails As OPBillingsDetailsDto
            Dim strDate As String = ""
            Dim dt As New DataTable()
            Dim BillDate As DateTime
            lstData = New List(Of OPBillingsDetailsDto)()
            Dim rptitem As RepeaterItem
            ' Each procedure row becomes a detail marked cancelled ("C") and "Removed", identified
            ' by its hidden RPC_CNT and RPC_CODE values.
            For Index As Integer = 0 To RptProcedReq.Items.Count - 1
                rptitem = RptProcedReq.Items(Index)
                objOBDetails = New OPBillingsDetailsDto()
                objOBDetails.RPC_SLNO = hdrpcslno.Value
                strDate = ""
                dt = New DataTable()
                ' The cancel date comes from opd_wdate in GetDate's first row, or from the server
                ' clock when it returns no rows. This lookup repeats for every row.
                dt = objBill.GetDate()
                If dt.Rows.Count > 0 Then
                    ' Assigning the column text to a DateTime uses an implicit, culture-dependent
                    ' conversion.
                    BillDate = dt.Rows(0)("opd_wdate").ToString()
                    strDate = BillDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                Else
                    BillDate = System.DateTime.Now
                    strDate = BillDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                End If
                Dim CanDate As DateTime
                ' The date is round-tripped through invariant "dd/MM/yyyy" text, so CanDate
                ' carries only the calendar date.
                _genFun.ConvertToDate(strDate, CanDate, "dd/MM/yyyy")
                objOBDetails.BMD_CANDATE = CanDate
                objOBDetails.RPC_CNT = DirectCast(rptitem.FindControl("hidRPCCNT"), HtmlInputHidden).Value
                objOBDetails.RPC_CODE = DirectCast(rptitem.FindControl("hidRPCCODE"), HtmlInputHidden).Value
                objOBDetails.RPC_CANCEL = "C"
                objOBDetails.DetailsType = "Removed"
                lstData.Add(objOBDetails)
            Next
            ' The audit entry records an OP billing cancellation (action "C") under the bill
            ' number. It includes the reason from hdnreason and the user and HoCode from session.
            logDto.APC_MODULE = "OP"
            logDto.APC_DOCNO = lblBillNo.InnerText
            logDto.APD_DOCDATE = curDate
            logDto.APC_TYPE = "BILLING"
            logDto.APC_ACTION = "C"
            logDto.PT_NO = txtPatientID.Value.Trim()

            logDto.US_CODE = Session("UserCode").ToString()
            logDto.APC_REASON = hdnreason.Value
            logDto.CREATED_US_CODE = Session("UserCode").ToString()
            logDto.apc_mhcode = Session("HoCode").ToString()
            logDto.APC_MACHINE = _genFun.GetClientIPAddress()
            ' Environment.UserName gives the account the server process runs under, not the web
            ' user.
            logDto.APC_OSUSER = Environment.UserName
            logDto.APC_MODULEFROM = "WEBMODULE"
            ' Before and after texts depend on bill type. Both start from hdnbeforecr, and the
            ' after value is the credit amount for "R", patient pay for "C" or "O", and net for
            ' "M". Other types leave both texts unset.
            If ddlBill.SelectedItem.Value = "R" Then
                logDto.APC_BEFORE = "OPPATIENT " & ddlBill.SelectedItem.Text & "(" & txtCustomer.Value & ") " & hdnbeforecr.Value
                logDto.APC_AFTER = "OPPATIENT " & ddlBill.SelectedItem.Text & "(" & txtCustomer.Value & ") " & lblCreditAmount.InnerText
            ElseIf ddlBill.SelectedItem.Value = "C" Or ddlBill.SelectedItem.Value = "O" Then
                logDto.APC_BEFORE = "OPPATIENT " & ddlBill.SelectedItem.Text & " " & hdnbeforecr.Value
                logDto.APC_AFTER = "OPPATIENT " & ddlBill.SelectedItem.Text & " " & lblPatientPay.InnerText
            ElseIf ddlBill.SelectedItem.Value = "M" Then
                logDto.APC_BEFORE = "OPPATIENT " & ddlBill.SelectedItem.Text & " " & hdnbeforecr.Value
                logDto.APC_AFTER = "OPPATIENT " & ddlBill.SelectedItem.Text & " " & lblNet.InnerText
            End If


            ' Mode "D" tells SaveOPBill to apply the removal.
            strbill = objBill.SaveOPBill(OPBilling, lstData, logDto, hidSettlement.Value, "D", "", "", Nothing)
            ' An empty string from SaveOPBill counts as success. Any other text, such as a
            ' message, gives False.
            If strbill = "" And strbill <> "False" Then
                insert = True
            Else
                insert = False
            End If
            Return insert
        Catch ex As Exception
            ' Errors are logged with the method name and request URL, and False is returned so the
            ' caller shows "Data cannot be deleted".
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function
#End Region

End Class
