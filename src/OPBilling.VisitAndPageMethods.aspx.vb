Imports System.Web.Services
Imports Cylaza.Mediware.CAS.Domain


Partial Class OP_OPBilling
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Resolves the patient's visit and insurance for the bill date and returns a status code,
    ''' which is also copied to hidVisit on most outcomes. The codes are: 0 continue; 1 the customer
    ''' requires a visit but none exists; 2 no visit that day under credit-visit rules; 3 neither
    ''' doctor lookup found a visit; 4 a doctor visit matched only on the "Y" lookup; 5 the visit is
    ''' completed and not reopened; 7 a previous-day visit awaits confirmation; 9 no usable visit.
    ''' Codes 1 to 5 and 9 return before DisableControls runs.
    ''' </summary>
    Private Function OnPatientNumberEntry() As Integer
        Dim BillDate As Date
        Dim PatientID As String
        Dim iRetVal As Integer = 0
        Dim OPBillBLL As New OPBillBLL
        Dim InsuranceData As New DataTable
        Dim objGenFun As New GenFunction
        Dim VisitCount As Integer
        Dim Visithead As DataTable
        Dim CustVisitReq As String
        Dim VisitBasedOnOpcredit As String

        Try
            PatientID = txtPatientID.Value
            ' The hidden visit date takes priority over the displayed bill date, and both are
            ' parsed as day/month/year.
            If hdnvisitdate.Value <> "" Then
                objGenFun.ConvertToDate(hdnvisitdate.Value, BillDate, "dd/MM/yyyy")
            Else
                objGenFun.ConvertToDate(lblBillDate.InnerText, BillDate, "dd/MM/yyyy")
            End If
            ' For bill types other than "M" with an "op" origin, insurance is looked up from the
            ' existing visit serial. For "M" the insurance fields are cleared. For other origins,
            ' insurance is resolved later, after the visit serial may have changed.
            If ddlBill.SelectedValue <> "M" Then
                If hdfrom.Value = "op" Then
                    InsuranceData = OPBillBLL.GetRPInsslno(BillDate, PatientID, Session("HoCode").ToString, hdvisitslno.Value)
                    If InsuranceData.Rows.Count > 0 Then
                        hdninsslno.Value = InsuranceData.Rows(0).Item("INS_SLNO").ToString
                        hdnsccode.Value = InsuranceData.Rows(0).Item("SC_CODE").ToString
                        lblinsurance.InnerHtml = InsuranceData.Rows(0).Item("SCC_DESC").ToString
                    Else
                        hdninsslno.Value = ""
                        hdnsccode.Value = ""
                        lblinsurance.InnerText = ""
                    End If
                End If
            Else
                hdninsslno.Value = ""
                hdnsccode.Value = ""
                lblinsurance.InnerText = ""
            End If
            ' The advance total is reset on every patient entry.
            hidadvance.Value = 0
            If hdfrom.Value <> "op" Then
                CustVisitReq = "N"
                ' Only a type "R" bill with a customer asks whether that customer requires a
                ' visit. A missing visit on the bill date then shows a warning and returns 1.
                If ddlBill.SelectedValue = "R" And hidCustCode.Value <> "" Then
                    CustVisitReq = OPBillBLL.VisitReqForCustomer(hidCustCode.Value)
                    If CustVisitReq = "Y" Then
                        VisitCount = OPBillBLL.GetPatientVisitCount(PatientID, BillDate, Session("HoCode"))
                        If VisitCount = 0 Then
                            objGenFun.RunScript(Me, "ShowError('Warning','This Patient does not have OP Visit on " & BillDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "');", False)
                            hidVisit.Value = 1
                            iRetVal = 1
                            Return iRetVal
                        End If
                    End If
                End If
                ' For every type except "O", the doctor-specific visit fills the visit serial and
                ' the tax flag, with a null tax flag read as "Y".
                If ddlBill.SelectedValue <> "O" Then
                    Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, BillDate, Session("HoCode"), HidDocCode.Value, "N")
                    If Visithead.Rows.Count > 0 Then
                        hdvisitslno.Value = IIf(IsDBNull(Visithead.Rows(0).Item("Vsc_Slno")), "", Visithead.Rows(0).Item("Vsc_Slno"))
                        hdnTaxRqd.Value = IIf(IsDBNull(Visithead.Rows(0).Item("VSC_TAXREQ")), "Y", Visithead.Rows(0).Item("VSC_TAXREQ"))
                    End If
                End If
                ' The parameter table decides whether credit bills need a visit, and no row means
                ' "N". The table is then cleared and the variable reused for the later lookups.
                Visithead = OPBillBLL.GetVisitReqFromOpparm()
                If Visithead.Rows.Count > 0 Then
                    VisitBasedOnOpcredit = Visithead.Rows(0).Item("Opc_Visitbasedonopcredit").ToString
                Else
                    VisitBasedOnOpcredit = "N"
                End If
                Visithead.Clear()
                ' Strict visit checks apply to an "R" bill whose customer requires visits, or to
                ' an "O" bill when the parameter says "Y". These checks need a doctor code;
                ' without one, the method falls through to the insurance lookup and returns 0.
                If (ddlBill.SelectedValue = "R" And CustVisitReq = "Y") Or (ddlBill.SelectedValue = "O" And VisitBasedOnOpcredit = "Y") Then
                    Dim IsBillDate As String
                    If HidDocCode.Value <> "" Then
                        Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, BillDate, Session("HoCode"), "", "N")
                        ' For an "O" credit bill with no visit on the bill date, the previous day
                        ' is tried. A hit sets IsBillDate to "Y", so the later doctor lookups and
                        ' the confirmation use that earlier date.
                        If VisitBasedOnOpcredit = "Y" And ddlBill.SelectedValue = "O" Then
                            If Visithead.Rows.Count = 0 Then
                                Dim Date1 As Date = BillDate.AddDays(-1)
                                Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, Date1, Session("HoCode"), "", "N")
                                If Visithead.Rows.Count > 0 Then
                                    hdnTaxRqd.Value = IIf(IsDBNull(Visithead.Rows(0).Item("VSC_TAXREQ")), "Y", Visithead.Rows(0).Item("VSC_TAXREQ"))
                                    IsBillDate = "Y"
                                End If
                            Else
                                hdnTaxRqd.Value = IIf(IsDBNull(Visithead.Rows(0).Item("VSC_TAXREQ")), "Y", Visithead.Rows(0).Item("VSC_TAXREQ"))
                            End If
                        End If
                        ' If there is still no visit, the credit-visit rule warns and returns 2.
                        ' Otherwise the method returns 9 without changing hidVisit.
                        If Visithead.Rows.Count <= 0 Then
                            If VisitBasedOnOpcredit = "Y" Then
                                objGenFun.RunScript(Me, "ShowError('Warning','No visit for this day');", False)
                                hidVisit.Value = 2
                                iRetVal = 2
                                Return iRetVal
                            End If
                            iRetVal = 9
                            Return iRetVal
                        Else
                            ' Next the visit must be with the selected doctor, on the bill date or
                            ' the previous day as chosen above. If the "N" lookup finds nothing,
                            ' the same lookup runs again with "Y" as its last argument.
                            Visithead.Rows.Clear()
                            If IsBillDate = "Y" Then
                                Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, BillDate.AddDays(-1), Session("HoCode"), HidDocCode.Value, "N")
                            Else
                                Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, BillDate, Session("HoCode"), HidDocCode.Value, "N")
                            End If
                            If Visithead.Rows.Count <= 0 Then
                                If IsBillDate = "Y" Then
                                    Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, BillDate.AddDays(-1), Session("HoCode"), HidDocCode.Value, "Y")
                                Else
                                    Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, BillDate, Session("HoCode"), HidDocCode.Value, "Y")
                                End If
                                ' If neither lookup finds a doctor visit, the credit-visit rule
                                ' gives 3. Otherwise the visit of any doctor on the chosen day is
                                ' taken: it gives 0 with its serial and tax flag, or 9 when none
                                ' exists.
                                If Visithead.Rows.Count <= 0 Then
                                    If VisitBasedOnOpcredit = "Y" Then
                                        hidVisit.Value = 3
                                        iRetVal = 3
                                        Return iRetVal
                                    Else
                                        Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, BillDate, Session("HoCode"), "", "N")
                                        If IsBillDate = "Y" Then
                                            Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, BillDate.AddDays(-1), Session("HoCode"), "", "N")
                                        Else
                                            Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, BillDate, Session("HoCode"), "", "N")
                                        End If
                                        If Visithead.Rows.Count > 0 Then
                                            hidVisit.Value = 0
                                            iRetVal = 0
                                            hdvisitslno.Value = Visithead.Rows(0).Item("Vsc_Slno").ToString
                                            hdnTaxRqd.Value = IIf(IsDBNull(Visithead.Rows(0).Item("VSC_TAXREQ")), "Y", Visithead.Rows(0).Item("VSC_TAXREQ"))
                                        Else
                                            hidVisit.Value = 9
                                            iRetVal = 9
                                            Return iRetVal
                                        End If
                                    End If
                                Else
                                    ' A doctor visit found only through the "Y" lookup sets the
                                    ' tax flag and returns 4.
                                    hdnTaxRqd.Value = IIf(IsDBNull(Visithead.Rows(0).Item("VSC_TAXREQ")), "Y", Visithead.Rows(0).Item("VSC_TAXREQ"))
                                    hidVisit.Value = 4
                                    iRetVal = 4
                                    Return iRetVal
                                End If
                            Else
                                ' Once a doctor visit is found, the bill-date visit of any doctor
                                ' is re-read. Completion "Y" with Vsc_Reopened "N" returns 5;
                                ' otherwise its serial is kept with status 0. This re-read always
                                ' uses the bill date, even when IsBillDate is "Y".
                                Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, BillDate, Session("HoCode"), "", "N")
                                If Visithead.Rows.Count > 0 Then
                                    hdnTaxRqd.Value = IIf(IsDBNull(Visithead.Rows(0).Item("VSC_TAXREQ")), "Y", Visithead.Rows(0).Item("VSC_TAXREQ"))
                                    If Visithead.Rows(0).Item("Opc_Visitcompletion").ToString = "Y" And Visithead.Rows(0).Item("Vsc_Reopened").ToString = "N" Then
                                        hidVisit.Value = 5
                                        iRetVal = 5

                                        Return iRetVal
                                    Else
                                        hidVisit.Value = 0
                                        iRetVal = 0
                                        hdvisitslno.Value = Visithead.Rows(0).Item("Vsc_Slno").ToString
                                    End If

                                End If

                                ' For a previous-day visit the status becomes 7, and the page is
                                ' told to show the confirmation text and dialog naming the
                                ' previous day. The method then continues to the insurance lookup
                                ' instead of returning.
                                If IsBillDate = "Y" Then
                                    hidVisit.Value = 7
                                    iRetVal = 7
                                    objGenFun.RunScript(Me, "$('#divConfVisit').text('No open visit found on " & BillDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & ", Do you want to continue with the visit on " & BillDate.AddDays(-1).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "');ShowVisitConfirmation('" & BillDate.AddDays(-1) & "');", False)
                                    objGenFun.RunScript(Me, "ShowVisitConfirmation('" & BillDate.AddDays(-1) & "');", False)
                                End If
                            End If
                        End If
                    End If

                Else
                    ' Without the strict checks, the doctor-specific visit on the bill date
                    ' supplies the tax flag and visit serial when one exists.
                    Visithead.Clear()
                    Visithead = OPBillBLL.GetPatientVisitDetails(PatientID, BillDate, Session("HoCode"), HidDocCode.Value, "N")
                    If Visithead.Rows.Count > 0 Then
                        hdnTaxRqd.Value = IIf(IsDBNull(Visithead.Rows(0).Item("VSC_TAXREQ")), "Y", Visithead.Rows(0).Item("VSC_TAXREQ"))
                        hdvisitslno.Value = IIf(IsDBNull(Visithead.Rows(0).Item("Vsc_Slno")), "", Visithead.Rows(0).Item("Vsc_Slno"))
                    End If
                End If
                ' Insurance is looked up with the visit serial as it stands after the steps above.
                ' When no row comes back, the three insurance fields are cleared.
                InsuranceData = OPBillBLL.GetRPInsslno(BillDate, PatientID, Session("HoCode").ToString, hdvisitslno.Value)
                If InsuranceData.Rows.Count > 0 Then
                    hdninsslno.Value = InsuranceData.Rows(0).Item("INS_SLNO").ToString
                    hdnsccode.Value = InsuranceData.Rows(0).Item("SC_CODE").ToString
                    lblinsurance.InnerHtml = InsuranceData.Rows(0).Item("SCC_DESC").ToString
                Else
                    hdninsslno.Value = ""
                    hdnsccode.Value = ""
                    lblinsurance.InnerText = ""
                End If

            End If
            ' Controls are disabled only on the paths that reach this line, which include statuses
            ' 0 and 7.
            DisableControls()
            Return iRetVal
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name _
                                   & " , " & _
                                   "Exception: " & ex.Message & " " & _
                                   "Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            ' A thrown error is logged and returns 0, the same value as a successful check.
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' A page method called from script. It reads the visit date and credit amount from the request
    ''' dictionary and returns success "True" with the credit-limit message from OPBillBLL. The
    ''' reads run before the Try, so a missing key or a non-numeric amount raises an error to the
    ''' caller instead of producing a success "False" reply.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function CustomerCreditLimitChecking(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim objGenFun As New GenFunction
        Dim objVal As New Dictionary(Of String, String)
        Dim OPBillBLL As New OPBillBLL
        Dim cucode As String
        Dim cramount As Double
        Dim VisitDate As Date
        objGenFun.ConvertToDate(paramData("visitdate"), VisitDate, "dd/MM/yyyy")
        cucode = paramData("cucode")
        cramount = Convert.ToDouble(paramData("cramount"))
        Try
            Dim result As String = OPBillBLL.CustomerCreditLimitChecking(cucode, VisitDate, cramount)
            objVal.Add("success", "True")
            objVal.Add("msg", result)
            Return objVal
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name _
                                   & " , " & _
                                   "Exception: " & ex.Message & " " & _
                                   "Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            objVal.Add("success", "False")
            objVal.Add("msg", ex.Message)
            Return objVal
        End Try
    End Function
    ''' <summary>
    ''' Follows the same pattern as the customer check, but also passes the patient number and a
    ''' fixed 0 to PatientCreditLimitChecking. Errors inside that call come back as success "False"
    ''' with the exception text.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function PatientCreditLimitChecking(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim objGenFun As New GenFunction
        Dim objVal As New Dictionary(Of String, String)
        Dim OPBillBLL As New OPBillBLL
        Dim cucode As String
        Dim cramount As Double
        Dim VisitDate As Date
        Dim patientno As String
        patientno = paramData("ptno")
        objGenFun.ConvertToDate(paramData("visitdate"), VisitDate, "dd/MM/yyyy")
        cucode = paramData("cucode")
        cramount = Convert.ToDouble(paramData("cramount"))
        Try
            Dim result As String = OPBillBLL.PatientCreditLimitChecking(patientno, cucode, VisitDate, cramount, 0)
            objVal.Add("success", "True")
            objVal.Add("msg", result)
            Return objVal
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name _
                                   & " , " & _
                                   "Exception: " & ex.Message & " " & _
                                   "Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            objVal.Add("success", "False")
            objVal.Add("msg", ex.Message)
            Return objVal
        End Try

    End Function
    ''' <summary>
    ''' Reports the OP credit collection flag. Only "Y" or "N" count as success; any other reply is
    ''' passed back as the message with success "False".
    ''' </summary>
    <WebMethod()> _
    Public Shared Function OpcreditCollectionFlagCheck() As Dictionary(Of String, String)
        Dim objGenFun As New GenFunction
        Dim objVal As New Dictionary(Of String, String)
        Dim OPBillBLL As New OPBillBLL

        Try
            Dim result As String = OPBillBLL.GetOpcreditCollectionFlag()
            If result = "Y" Or result = "N" Then
                objVal.Add("success", "True")
                objVal.Add("msg", result)
            Else
                objVal.Add("success", "False")
                objVal.Add("msg", result)
            End If

            Return objVal
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name _
                                   & " , " & _
                                   "Exception: " & ex.Message & " " & _
                                   "Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            objVal.Add("success", "False")
            objVal.Add("msg", ex.Message)
            Return objVal
        End Try
    End Function

    ''' <summary>
    ''' Loads a bill's saved payment details by serial. Unlike the other page methods, the status
    ''' key is "Success" with "Y" or "N". On an exception it returns Nothing rather than a
    ''' dictionary, so the script must handle a null result.
    ''' </summary>
    <System.Web.Services.WebMethod()> _
    Public Shared Function GetCollectionDetail(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim OPBillBLL As New OPBillBLL
        Dim objVal As New Dictionary(Of String, String)
        Dim objGenFun As New GenFunction

        Try
            Dim BillDetail As New DataTable
            BillDetail = OPBillBLL.GetRPLoadOPBill(paramData("Rpc_Slno"), "")

            If BillDetail.Rows.Count > 0 Then
                objVal.Add("Success", "Y")
                ' Null amounts are sent as 0. A Bp_Code that is only a comma becomes "0", the
                ' value the update treats as no bank payment, and a Sw_code that is only a comma
                ' becomes empty.
                objVal.Add("Cash", IIf(IsDBNull(BillDetail.Rows(0).Item("Rpn_Cash")), 0, BillDetail.Rows(0).Item("Rpn_Cash")))
                objVal.Add("Cheque", IIf(IsDBNull(BillDetail.Rows(0).Item("Rpn_Cheque")), 0, BillDetail.Rows(0).Item("Rpn_Cheque")))
                objVal.Add("Card", IIf(IsDBNull(BillDetail.Rows(0).Item("Rpn_Card")), 0, BillDetail.Rows(0).Item("Rpn_Card")))
                objVal.Add("Bp_Code", IIf(BillDetail.Rows(0).Item("Bp_Code").ToString = ",", "0", BillDetail.Rows(0).Item("Bp_Code").ToString))
                objVal.Add("Rpn_No", IIf(IsDBNull(BillDetail.Rows(0).Item("Rpc_No").ToString), "", BillDetail.Rows(0).Item("Rpc_No").ToString))
                ' Dates are formatted as day/month/year, and a blank value gives an empty string.
                If BillDetail.Rows(0).Item("Rpd_ChqDate").ToString <> "" Then
                    objVal.Add("Rpd_ChqDate", objGenFun.GetDateString(BillDetail.Rows(0).Item("Rpd_ChqDate"), "dd/MM/yyyy"))
                Else
                    objVal.Add("Rpd_ChqDate", "")
                End If
                objVal.Add("Rpc_AccNo", IIf(IsDBNull(BillDetail.Rows(0).Item("Rpc_AccNo").ToString), "", BillDetail.Rows(0).Item("Rpc_AccNo").ToString))
                objVal.Add("Rpc_Name", IIf(IsDBNull(BillDetail.Rows(0).Item("Rpc_Name").ToString), "", BillDetail.Rows(0).Item("Rpc_Name").ToString))
                objVal.Add("Bkc_Code", IIf(IsDBNull(BillDetail.Rows(0).Item("Bkc_Code").ToString), "", BillDetail.Rows(0).Item("Bkc_Code").ToString))
                objVal.Add("Rpc_CardNo", IIf(IsDBNull(BillDetail.Rows(0).Item("Rpc_CardNo").ToString), "", BillDetail.Rows(0).Item("Rpc_CardNo").ToString))
                objVal.Add("Rpc_CardName", IIf(IsDBNull(BillDetail.Rows(0).Item("Rpc_CardName").ToString), "", BillDetail.Rows(0).Item("Rpc_CardName").ToString))
                If BillDetail.Rows(0).Item("Rpd_Expdate").ToString <> "" Then
                    objVal.Add("Rpd_Expdate", objGenFun.GetDateString(BillDetail.Rows(0).Item("Rpd_Expdate"), "dd/MM/yyyy"))
                Else
                    objVal.Add("Rpd_Expdate", "")
                End If
                objVal.Add("Rpc_Banktranstype", IIf(IsDBNull(BillDetail.Rows(0).Item("Rpc_Banktranstype").ToString), "", BillDetail.Rows(0).Item("Rpc_Banktranstype").ToString))
                objVal.Add("Rpc_CcAuthCode", IIf(IsDBNull(BillDetail.Rows(0).Item("Rpc_CcAuthCode").ToString), "", BillDetail.Rows(0).Item("Rpc_CcAuthCode").ToString))
                objVal.Add("Sw_code", IIf(BillDetail.Rows(0).Item("Sw_code").ToString = ",", "", BillDetail.Rows(0).Item("Sw_code").ToString))
            Else
                objVal.Add("Success", "N")
            End If
            Return objVal
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name _
                                                               & " , " & _
                                                               "Exception: " & ex.Message & " " & _
                                                               "Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")

            Return Nothing
        End Try
    End Function

End Class
