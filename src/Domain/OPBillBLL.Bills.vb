Imports System.Globalization
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.SqlDataLayer

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Saved bills: save, update and cancel them with their lines, advances and log; open them;
    ''' and the checks the billing page makes around them (cash close, credit limits, insurance
    ''' exclusions, separate cash collection).
    ''' </summary>
    Partial Public Class OPBillBLL

        ''' <summary>
        ''' Saves a bill in one transaction.
        ''' Mode "S": a new bill (header, lines, the advances it uses, a log row); its visit is then
        ''' billed. Returns the bill's serial.
        ''' Mode "E": updates a saved bill: header; lines "Removed" are cancelled, "Saved" added,
        ''' the others updated by line number; its advances afresh; a log row. An update from the
        ''' OP console ("op") ties the bill to the console bill opcSlno. Returns "".
        ''' Mode "D": cancels a saved bill and its lines, keeping the log's reason; gives its
        ''' advances back and frees its visit when no other bill has it. Returns "".
        ''' A cancelled or missing bill is neither updated nor cancelled: "False". Payment amounts
        ''' are kept only when the bill is settled here (settlement "Y").
        ''' </summary>
        Public Shared Function SaveOPBill(bill As OPBillingsDTO, lines As List(Of OPBillingsDetailsDto), log As ApplogDto, settlement As String, mode As String, fromPage As String, opcSlno As String, advances As List(Of BillingDto)) As String
            Using db As New DataAccess(transactional:=True)
                Select Case mode
                    Case "S"
                        InsertBill(db, bill, settlement)
                        For Each line In lines
                            InsertLine(db, bill.RPC_SLNO, bill.RP_NO, bill.RPD_DATE, line)
                        Next
                        TakeAdvances(db, bill.RPC_SLNO, advances)
                        db.Execute("UPDATE visit SET vsc_billed = 'Y' WHERE vsc_slno = @p0", If(bill.VSC_SLNO, ""))
                        WriteLog(db, log, bill, "A")
                    Case "E"
                        If UpdateBill(db, bill, settlement) = 0 Then Return "False"
                        If fromPage = "op" AndAlso opcSlno <> "" Then
                            db.Execute("UPDATE op_bill SET opc_slno = @p0 WHERE rpc_slno = @p1", opcSlno, bill.RPC_SLNO)
                        End If
                        Dim head As DataRow = db.Table("SELECT rp_no, rpd_date FROM op_bill WHERE rpc_slno = @p0", bill.RPC_SLNO).Rows(0)
                        For Each line In lines
                            If line.DetailsType = "Removed" Then
                                CancelLine(db, bill.RPC_SLNO, line.RPC_CNT, DateTime.Now)
                            ElseIf line.DetailsType = "Saved" OrElse UpdateLine(db, bill.RPC_SLNO, line) = 0 Then
                                InsertLine(db, bill.RPC_SLNO, head("rp_no"), head("rpd_date"), line)
                            End If
                        Next
                        GiveBackAdvances(db, bill.RPC_SLNO)
                        TakeAdvances(db, bill.RPC_SLNO, advances)
                        WriteLog(db, log, bill, "M")
                    Case "D"
                        If db.Execute("UPDATE op_bill SET rpc_cancel = 'C', rpc_canremarks = @p0, rpd_candate = @p1 WHERE rpc_slno = @p2 AND rpc_cancel <> 'C'",
                                      If(log.APC_REASON, ""), DateTime.Now, bill.RPC_SLNO) = 0 Then Return "False"
                        For Each line In lines
                            CancelLine(db, bill.RPC_SLNO, line.RPC_CNT, If(line.BMD_CANDATE = DateTime.MinValue, DateTime.Today, line.BMD_CANDATE))
                        Next
                        GiveBackAdvances(db, bill.RPC_SLNO)
                        db.Execute("UPDATE visit v SET vsc_billed = 'N' FROM op_bill b WHERE b.rpc_slno = @p0 AND v.vsc_slno = b.vsc_slno " &
                                   "AND NOT EXISTS (SELECT 1 FROM op_bill o WHERE o.vsc_slno = v.vsc_slno AND o.rpc_cancel <> 'C')", bill.RPC_SLNO)
                        WriteLog(db, log, bill, "C")
                    Case Else
                        Return "False"
                End Select
                db.Commit()
            End Using
            Return If(mode = "S", bill.RPC_SLNO, "")
        End Function

        Private Shared Sub InsertBill(db As DataAccess, b As OPBillingsDTO, settlement As String)
            InsertRow(db, "op_bill",
                "rpc_slno", b.RPC_SLNO, "rp_no", b.RP_NO, "rpd_date", b.RPD_DATE, "rpc_type", b.RPC_TYPE, "rpc_cacr", b.RPC_CACR,
                "rpc_ent", b.RPC_ENT, "mh_code", b.MH_CODE, "bl_code", b.BL_CODE, "cn_code", b.CN_CODE, "us_code", b.US_CODE,
                "pt_no", b.PT_NO, "sa_code", b.SA_CODE, "ptc_name", b.PTC_NAME, "rpc_ptcode", b.RPC_PTCODE, "cu_code", b.CU_CODE,
                "do_code", b.DO_CODE, "vsc_slno", b.VSC_SLNO, "ins_slno", b.INS_SLNO, "sc_code", b.SC_CODE,
                "rpc_coperbasedon", b.RPC_COPERBASEDON, "rpc_taxonnet", b.RPC_TAXONNET, "rpc_finyear", b.RPC_FINYEAR,
                "rpc_patient", b.RPC_PATIENT, "rpc_inhouse", b.RPC_INHOUSE, "rpc_westbill", b.RPC_WESTBILL,
                "rpc_collprint", b.RPC_COLLPRINT, "rpc_cashtype", b.RPC_CASHTYPE, "rpc_machine", b.RPC_MACHINE,
                "rpc_osuser", b.RPC_OSUSER, "rpc_module", b.RPC_MODULE,
                "rpn_groamt", b.RPN_GROAMT, "rpn_disamt", b.RPN_DISAMT, "rpn_netamt", b.RPN_NETAMT,
                "rpn_totdeduct", b.RPN_TOTDEDUCT, "rpn_totcopayment", b.RPN_TOTCOPAYMENT, "rpn_ptpayable", b.RPN_PTPAYABLE,
                "rpn_credit", b.RPN_CREDIT, "rpn_actcredit", b.RPN_ACTCREDIT, "rpn_advance", b.RPN_ADVANCE,
                "rpn_round", b.RPN_ROUND, "rpn_refund", b.RPN_REFUND, "rpn_collected", b.RPN_COLLECTED,
                "rpn_adjpaid", b.RPN_ADJPAID, "rpn_adjrecv", b.RPN_ADJRECV, "rpn_balance", b.RPN_BALANCE,
                "rpn_outstand", b.RPN_OUTSTAND, "rpn_tottax", b.RPN_TOTTAX, "rpn_tottaxch", b.RPN_TOTTAXCH,
                "rpn_tottaxcr", b.RPN_TOTTAXCR, "rpn_taxsplit1", b.RPN_TAXSPLIT1, "rpn_taxsplit2", b.RPN_TAXSPLIT2,
                "rpn_taxsplit1ch", b.RPN_TAXSPLIT1CH, "rpn_taxsplit2ch", b.RPN_TAXSPLIT2CH,
                "rpn_taxsplit1cr", b.RPN_TAXSPLIT1CR, "rpn_taxsplit2cr", b.RPN_TAXSPLIT2CR,
                "rpc_cancel", b.RPC_CANCEL, "rpc_canremarks", b.RPC_CANREMARKS, "rpd_colldate", DateOrNull(b.RPD_COLLDATE),
                "rpc_colluscode", b.RPC_COLLUSCODE, "rpc_collcncode", b.RPC_COLLCNCODE,
                "rpc_esibillno", b.RPC_ESIBILLNO, "rpc_esino", b.RPC_ESINO, "rpd_esiadmopdate", b.RPD_ESIADMOPDATE,
                "rpd_esidisdate", b.RPD_ESIDISDATE, "rpc_cardappcode", b.RPC_CARDAPPCODE,
                "rpn_cash", Paid(settlement, b.RPN_CASH), "rpn_card", Paid(settlement, b.RPN_CARD),
                "rpn_cheque", Paid(settlement, b.RPN_CHEQUE), "rpn_colledcash", Paid(settlement, b.RPN_COLLEDCASH),
                "rpn_balancecashreturn", Paid(settlement, b.RPN_BALANCECASHRETURN),
                "rpc_banktranstype", b.Rpc_Banktranstype, "bp_code", b.Bp_Code, "bkc_code", b.Bkc_Code, "sw_code", b.Sw_Code,
                "rpc_name", b.RPC_NAME, "rpc_no", b.RPC_NO, "rpd_chqdate", DateOrNull(b.RPD_CHQDATE), "rpc_accno", b.RPC_ACCNO,
                "rpc_cardno", b.RPC_CARDNO, "rpc_cardname", b.RPC_CARDNAME, "rpd_expdate", DateOrNull(b.RPD_EXPDATE),
                "rpc_ccauthcode", b.RPC_CCAUTHCODE)
        End Sub

        ''' <summary>The fields the page changes on a saved bill. Returns the rows changed.</summary>
        Private Shared Function UpdateBill(db As DataAccess, b As OPBillingsDTO, settlement As String) As Integer
            Return UpdateRow(db, "op_bill", "rpc_slno = {0} AND rpc_cancel <> 'C'", {b.RPC_SLNO},
                "rpd_eddate", b.RPD_EDDATE, "cu_code", b.CU_CODE, "ins_slno", b.INS_SLNO,
                "rpc_coperbasedon", b.RPC_COPERBASEDON, "rpc_taxonnet", b.RPC_TAXONNET,
                "rpn_groamt", b.RPN_GROAMT, "rpn_disamt", b.RPN_DISAMT, "rpn_netamt", b.RPN_NETAMT,
                "rpn_totdeduct", b.RPN_TOTDEDUCT, "rpn_totcopayment", b.RPN_TOTCOPAYMENT, "rpn_ptpayable", b.RPN_PTPAYABLE,
                "rpn_credit", b.RPN_CREDIT, "rpn_actcredit", b.RPN_ACTCREDIT, "rpn_advance", b.RPN_ADVANCE,
                "rpn_round", b.RPN_ROUND, "rpn_tottax", b.RPN_TOTTAX, "rpn_tottaxch", b.RPN_TOTTAXCH,
                "rpn_tottaxcr", b.RPN_TOTTAXCR, "rpn_taxsplit1", b.RPN_TAXSPLIT1, "rpn_taxsplit2", b.RPN_TAXSPLIT2,
                "rpn_taxsplit1ch", b.RPN_TAXSPLIT1CH, "rpn_taxsplit2ch", b.RPN_TAXSPLIT2CH,
                "rpn_taxsplit1cr", b.RPN_TAXSPLIT1CR, "rpn_taxsplit2cr", b.RPN_TAXSPLIT2CR,
                "rpn_cash", Paid(settlement, b.RPN_CASH), "rpn_card", Paid(settlement, b.RPN_CARD),
                "rpn_cheque", Paid(settlement, b.RPN_CHEQUE), "rpn_colledcash", Paid(settlement, b.RPN_COLLEDCASH),
                "rpn_balancecashreturn", Paid(settlement, b.RPN_BALANCECASHRETURN),
                "rpc_banktranstype", b.Rpc_Banktranstype, "bp_code", b.Bp_Code, "bkc_code", b.Bkc_Code, "sw_code", b.Sw_Code,
                "rpc_name", b.RPC_NAME, "rpc_no", b.RPC_NO, "rpd_chqdate", DateOrNull(b.RPD_CHQDATE), "rpc_accno", b.RPC_ACCNO,
                "rpc_cardno", b.RPC_CARDNO, "rpc_cardname", b.RPC_CARDNAME, "rpd_expdate", DateOrNull(b.RPD_EXPDATE),
                "rpc_ccauthcode", b.RPC_CCAUTHCODE)
        End Function

        ''' <summary>
        ''' Adds a line under the bill's next line number ("001", "002", …): the page numbers new
        ''' lines by its grid's row count, which can repeat a number after a line is removed.
        ''' </summary>
        Private Shared Sub InsertLine(db As DataAccess, rpcSlno As String, rpNo As String, rpdDate As DateTime, l As OPBillingsDetailsDto)
            Dim cnt As String = db.Scalar("SELECT lpad((coalesce(max(rpc_cnt::int), 0) + 1)::text, 3, '0') FROM op_bill_line WHERE rpc_slno = @p0", rpcSlno)
            InsertRow(db, "op_bill_line", New Object() {"rpc_slno", rpcSlno, "rp_no", rpNo, "rpd_date", rpdDate, "rpc_cnt", cnt}.Concat(LineValues(l)).ToArray())
        End Sub

        ''' <summary>Updates the live line numbered rpc_cnt. Returns the rows changed.</summary>
        Private Shared Function UpdateLine(db As DataAccess, rpcSlno As String, l As OPBillingsDetailsDto) As Integer
            Return UpdateRow(db, "op_bill_line", "rpc_slno = {0} AND rpc_cnt = {1} AND rpc_cancel <> 'C'", {rpcSlno, l.RPC_CNT}, LineValues(l))
        End Function

        Private Shared Sub CancelLine(db As DataAccess, rpcSlno As String, rpcCnt As String, cancelDate As DateTime)
            db.Execute("UPDATE op_bill_line SET rpc_cancel = 'C', bmd_candate = @p0 WHERE rpc_slno = @p1 AND rpc_cnt = @p2 AND rpc_cancel <> 'C'",
                       cancelDate, rpcSlno, rpcCnt)
        End Sub

        Private Shared Function LineValues(l As OPBillingsDetailsDto) As Object()
            Return {"rpc_code", l.RPC_CODE, "rpc_cacr", l.RPC_CACR, "mh_code", l.MH_CODE, "bl_code", l.BL_CODE,
                "us_code", l.US_CODE, "pt_no", l.PT_NO, "pd_code", l.PD_CODE, "do_code", l.DO_CODE, "da_code", l.DA_CODE,
                "dc_code", l.DC_CODE, "rpc_scheme", l.RPC_SCHEME, "rpc_patient", l.RPC_PATIENT, "rpc_zerorate", l.RPC_ZERORATE,
                "rpn_qty", l.RPN_QTY, "rpn_rate", l.RPN_RATE, "rpn_groamt", l.RPN_GROAMT, "rpn_disper", l.RPN_DISPER,
                "rpn_disamt", l.RPN_DISAMT, "rpn_netamt", l.RPN_NETAMT, "rpn_cost", l.RPN_COST, "rpn_actual", l.RPN_ACTUAL,
                "opn_deductper", l.OPN_DEDUCTPER, "rpn_deduct", l.RPN_DEDUCT, "rpn_copaymentper", l.RPN_COPAYMENTPER,
                "rpn_copayment", l.RPN_COPAYMENT, "rpn_refund", l.RPN_REFUND, "rpc_taxcode", l.RPC_TAXCODE,
                "rpn_taxper", l.RPN_TAXPER, "rpn_tottax", l.RPN_TOTTAX, "rpn_tottaxch", l.RPN_TOTTAXCH,
                "rpn_tottaxcr", l.RPN_TOTTAXCR, "rpn_taxsplitper", l.RPN_TAXSPLITPER, "rpn_taxsplit1", l.RPN_TAXSPLIT1,
                "rpn_taxsplit2", l.RPN_TAXSPLIT2, "rpn_taxsplit1ch", l.RPN_TAXSPLIT1CH, "rpn_taxsplit2ch", l.RPN_TAXSPLIT2CH,
                "rpn_taxsplit1cr", l.RPN_TAXSPLIT1CR, "rpn_taxsplit2cr", l.RPN_TAXSPLIT2CR}
        End Function

        ''' <summary>Records what the bill takes from each advance receipt and adds it to the receipt's settled amount.</summary>
        Private Shared Sub TakeAdvances(db As DataAccess, rpcSlno As String, advances As List(Of BillingDto))
            If advances Is Nothing Then Exit Sub
            For Each a In advances.Where(Function(x) x.Oac_Amount > 0)
                db.Execute("INSERT INTO op_advance_settlement (rpc_slno, ar_slno, oac_amount) VALUES (@p0, @p1, @p2)", rpcSlno, a.Ar_Slno, a.Oac_Amount)
                db.Execute("UPDATE op_advance_receipt SET arn_settledamt = arn_settledamt + @p0 WHERE ar_slno = @p1", a.Oac_Amount, a.Ar_Slno)
            Next
        End Sub

        ''' <summary>Takes the bill's advance settlements off their receipts and deletes them.</summary>
        Private Shared Sub GiveBackAdvances(db As DataAccess, rpcSlno As String)
            db.Execute("UPDATE op_advance_receipt r SET arn_settledamt = r.arn_settledamt - s.amount " &
                       "FROM (SELECT ar_slno, sum(oac_amount) AS amount FROM op_advance_settlement WHERE rpc_slno = @p0 GROUP BY ar_slno) s " &
                       "WHERE r.ar_slno = s.ar_slno", rpcSlno)
            db.Execute("DELETE FROM op_advance_settlement WHERE rpc_slno = @p0", rpcSlno)
        End Sub

        ''' <summary>Writes the log row; what the page left blank is taken from the bill.</summary>
        Private Shared Sub WriteLog(db As DataAccess, log As ApplogDto, b As OPBillingsDTO, action As String)
            InsertRow(db, "app_log",
                "apc_module", If(log.APC_MODULE, "OP"), "apc_type", If(log.APC_TYPE, "BILLING"), "apc_action", If(log.APC_ACTION, action),
                "apc_docno", If(log.APC_DOCNO, b.RP_NO), "apd_docdate", If(log.APD_DOCDATE = DateTime.MinValue, DateTime.Now, log.APD_DOCDATE),
                "pt_no", If(log.PT_NO, b.PT_NO), "us_code", If(log.US_CODE, b.US_CODE), "created_us_code", If(log.CREATED_US_CODE, b.US_CODE),
                "apc_mhcode", If(log.APC_MHCODE, b.MH_CODE), "apc_reason", log.APC_REASON, "apc_before", log.APC_BEFORE,
                "apc_after", log.APC_AFTER, "apc_machine", If(log.APC_MACHINE, b.RPC_MACHINE), "apc_osuser", If(log.APC_OSUSER, b.RPC_OSUSER),
                "apc_modulefrom", If(log.APC_MODULEFROM, b.RPC_MODULE))
        End Sub

        ''' <summary>
        ''' The next bill serial of the hospital for the year, as "RP" + year + six digits: the page
        ''' puts the hospital code in place of "RP" (H01 → H012025000001).
        ''' </summary>
        Public Shared Function GetRPSlNo(year As Integer, hoCode As String) As String
            Dim prefix As String = hoCode & year.ToString()
            Dim last = DataAccess.GetScalar(
                "SELECT max(substr(rpc_slno, length(@p0) + 1)::int) FROM op_bill " &
                "WHERE left(rpc_slno, length(@p0)) = @p0 AND substr(rpc_slno, length(@p0) + 1) ~ '^[0-9]+$'", prefix)
            Return "RP" & year.ToString() & (If(IsDBNull(last), 0, CInt(last)) + 1).ToString("000000")
        End Function

        ''' <summary>The header of a bill with the names the page shows (salutation, patient type, doctor, customer).</summary>
        Public Shared Function Get_Searchpat(rpcSlno As String) As DataTable
            Return DataAccess.GetTable(
                "SELECT b.rpc_slno, b.rp_no, b.rpd_date, b.rpc_type, b.rpc_cacr, b.pt_no, b.sa_code, s.sac_name AS sacname, " &
                "b.ptc_name, b.rpc_ptcode, t.ptc_desc AS ptcdesc, b.do_code, d.doc_name AS doname, b.cu_code, c.cuc_name AS cucname, " &
                "b.vsc_slno, b.rpc_cancel, b.rpc_colluscode, b.rpc_collcncode " &
                "FROM op_bill b LEFT JOIN salutation s ON s.sa_code = b.sa_code LEFT JOIN patient_type t ON t.ptc_code = b.rpc_ptcode " &
                "LEFT JOIN doctor d ON d.do_code = b.do_code LEFT JOIN customer c ON c.cu_code = b.cu_code " &
                "WHERE b.rpc_slno = @p0", rpcSlno)
        End Function

        ''' <summary>
        ''' The lines of a bill (all of them once the bill is cancelled, else the live ones), each
        ''' with the bill's totals and payment, as the page loads them for editing. Billed is "Y"
        ''' when an OP console bill other than opcSlno took the bill in: it is then locked here.
        ''' </summary>
        Public Shared Function GetRPLoadOPBill(rpcSlno As String, opcSlno As String) As DataTable
            Return DataAccess.GetTable(
                "SELECT l.rpc_cnt, l.rpc_code, l.pd_code, p.pdc_desc, p.pdc_alias, p.pdc_ratedit, l.do_code, d.doc_name, " &
                "l.rpn_qty, l.rpn_rate, l.rpn_disper, l.rpn_disamt, l.rpn_netamt, l.opn_deductper, l.rpn_deduct, " &
                "l.rpn_copaymentper, l.rpn_copayment, l.da_code, a.dac_desc, l.dc_code, c.dcc_desc, l.rpc_scheme, " &
                "l.rpc_taxcode AS taxcode, x.txc_desc AS taxdesc, l.rpn_taxper AS taxperc, l.rpn_tottax AS tottaxamount, " &
                "l.rpn_tottaxch AS tottaxamountcash, l.rpn_tottaxcr AS tottaxamountcredit, " &
                "CASE WHEN l.rpn_taxper > 0 THEN l.rpn_taxsplitper * 100 / l.rpn_taxper ELSE l.rpn_taxsplitper END AS taxsplitperc, " &
                "l.rpc_zerorate AS allowzerorate, '0' AS saved, '0' AS removed, '0' AS edited, 'Y' AS billitem, " &
                "CASE WHEN b.opc_slno <> '' AND b.opc_slno <> @p1 THEN 'Y' ELSE 'N' END AS billed, " &
                "b.rpc_slno, b.rp_no, b.rpd_date, b.rpc_coperbasedon AS basedon, b.rpn_groamt AS groamt, b.rpn_disamt AS disamt, " &
                "b.rpn_netamt AS netamt, " &
                "(SELECT coalesce(sum(CASE WHEN b.rpc_cacr = 'C' OR (b.sc_code = '' AND b.rpc_cacr = 'O') " &
                "  OR (b.sc_code <> '' AND b.rpc_cacr IN ('O', 'R') AND n.rpc_scheme <> 'Y') THEN n.rpn_groamt - n.rpn_disamt ELSE 0 END), 0) " &
                "  FROM op_bill_line n WHERE n.rpc_slno = b.rpc_slno AND (n.rpc_cancel <> 'C' OR b.rpc_cancel = 'C')) AS rpn_noninsred, " &
                "b.rpn_totcopayment, b.rpn_totdeduct, b.rpn_ptpayable, b.rpn_credit, b.rpn_actcredit, b.rpn_tottax, b.rpn_tottaxch, " &
                "b.rpn_tottaxcr, b.rpc_taxonnet, v.vsc_taxreq, b.rpn_advance AS rpn_advamount, " &
                "b.rpn_cash, b.rpn_cheque, b.rpn_card, b.rpc_banktranstype || ',' || b.bp_code AS bp_code, b.rpc_no, b.rpd_chqdate, " &
                "b.rpc_accno, b.rpc_name, b.bkc_code, b.rpc_cardno, b.rpc_cardname, b.rpd_expdate, b.rpc_banktranstype, " &
                "b.rpc_ccauthcode, b.bkc_code || ',' || b.sw_code AS sw_code " &
                "FROM op_bill b JOIN op_bill_line l ON l.rpc_slno = b.rpc_slno " &
                "LEFT JOIN procedure p ON p.pd_code = l.pd_code LEFT JOIN doctor d ON d.do_code = l.do_code " &
                "LEFT JOIN discount_authority a ON a.da_code = l.da_code LEFT JOIN discount_category c ON c.dc_code = l.dc_code " &
                "LEFT JOIN tax x ON x.txc_code = l.rpc_taxcode LEFT JOIN visit v ON v.vsc_slno = b.vsc_slno " &
                "WHERE b.rpc_slno = @p0 AND (l.rpc_cancel <> 'C' OR b.rpc_cancel = 'C') ORDER BY l.rpc_cnt", rpcSlno, If(opcSlno, ""))
        End Function

        ''' <summary>What was paid back on the bill's lines.</summary>
        Public Shared Function GetAmountBillRefund(rpcSlno As String) As Decimal
            Return CDec(DataAccess.GetScalar("SELECT coalesce(sum(rpn_refund), 0) FROM op_bill_line WHERE rpc_slno = @p0", rpcSlno))
        End Function

        ''' <summary>How many cash closes of the counter cover the bill's day ("0" when none).</summary>
        Public Shared Function GetOPdaycloseOPBill(rpcSlno As String, counterCode As String) As String
            Return DataAccess.GetScalar(
                "SELECT count(*) FROM op_dayclose d JOIN op_bill b ON b.mh_code = d.mh_code AND b.rpd_date::date = d.dcd_date " &
                "WHERE b.rpc_slno = @p0 AND d.cn_code = @p1", rpcSlno, counterCode).ToString()
        End Function

        ''' <summary>
        ''' Whether a saved bill may be changed (mode "E") or cancelled ("D") here: "success", or
        ''' the reason it may not. A bill taken into an OP console bill is changed from the console
        ''' ("op") only. A new bill ("S") needs no check.
        ''' </summary>
        Public Shared Function CheckForOpBilling(rpcSlno As String, mode As String, clientIp As String, fromPage As String) As String
            If mode = "S" Then Return "success"
            Dim bill As DataTable = DataAccess.GetTable("SELECT opc_slno FROM op_bill WHERE rpc_slno = @p0", rpcSlno)
            If bill.Rows.Count = 0 Then Return "Bill not found"
            If bill.Rows(0)("opc_slno").ToString() <> "" And fromPage <> "op" Then Return "Bill is billed in the OP console, change it there"
            Return "success"
        End Function

        ''' <summary>
        ''' The patient's advance receipts of the given type in the hospital that have a balance or
        ''' that the bill rpcSlno uses, oldest first: Arn_Settledamt is what all bills took from
        ''' each, Settled what this bill took, Balance what is left for this bill. The page passes
        ''' no date range, receipt number or all-receipts flag, and they are not applied.
        ''' </summary>
        Public Shared Function GetAdvance(ptNo As String, hoCode As String, receiptType As String, rpcSlno As String, fromDate As DateTime, receiptNo As String, allReceipts As Boolean, toDate As DateTime) As DataTable
            Return DataAccess.GetTable(
                "SELECT r.ar_no, r.ar_slno, r.ard_date, r.arc_description, r.arn_amount, r.arn_settledamt, " &
                "coalesce(s.amount, 0) AS settled, r.arn_amount - r.arn_settledamt + coalesce(s.amount, 0) AS balance " &
                "FROM op_advance_receipt r LEFT JOIN (SELECT ar_slno, sum(oac_amount) AS amount FROM op_advance_settlement " &
                "WHERE rpc_slno = @p3 GROUP BY ar_slno) s ON s.ar_slno = r.ar_slno " &
                "WHERE r.pt_no = @p0 AND r.mh_code = @p1 AND r.arc_type = @p2 AND (r.arn_amount > r.arn_settledamt OR s.amount > 0) " &
                "ORDER BY r.ard_date, r.ar_slno", ptNo, hoCode, receiptType, If(rpcSlno, ""))
        End Function

        ''' <summary>"Y" when the patient's insurance does not cover the procedure, Nothing when it is not excluded.</summary>
        Public Shared Function GetExcludedCategoryStatus(insSlno As String, pdCode As String) As String
            Dim status = DataAccess.GetScalar("SELECT iec_cash FROM ins_exclusion WHERE ins_slno = @p0 AND pd_code = @p1", insSlno, pdCode)
            Return If(status Is Nothing, Nothing, status.ToString())
        End Function

        ''' <summary>The hospital's lab outlets with their separate-cash-collection flag (OPC_SEP_CASHCOLLECTION).</summary>
        Public Shared Function GetLabOutlet(hoCode As String) As DataTable
            Return DataAccess.GetTable("SELECT mh_code, bl_code, opc_sep_cashcollection FROM lab_outlet WHERE mh_code = @p0 ORDER BY bl_code", hoCode)
        End Function

        ''' <summary>
        ''' "" when the customer's credit bills of the limit's period plus amount stay within its
        ''' credit limit for visitDate (or it has none); else the message to show.
        ''' </summary>
        Public Shared Function CustomerCreditLimitChecking(cuCode As String, visitDate As Date, amount As Double) As String
            Dim limit As DataTable = DataAccess.GetTable(
                "SELECT l.ccn_limit AS limit_amount, (SELECT coalesce(sum(b.rpn_credit), 0) FROM op_bill b WHERE b.cu_code = l.cu_code " &
                "AND b.rpc_cancel <> 'C' AND b.rpd_date::date BETWEEN l.ccd_fromdate AND l.ccd_todate) AS used " &
                "FROM customer_credit_limit l WHERE l.cu_code = @p0 AND @p1::date BETWEEN l.ccd_fromdate AND l.ccd_todate " &
                "ORDER BY l.ccd_fromdate DESC LIMIT 1", cuCode, visitDate)
            Return OverLimit(limit, 0, amount, "customer")
        End Function

        ''' <summary>
        ''' As CustomerCreditLimitChecking, for the patient's own limit under the customer.
        ''' savedAmount is this bill's credit already counted among the patient's bills.
        ''' </summary>
        Public Shared Function PatientCreditLimitChecking(ptNo As String, cuCode As String, visitDate As Date, amount As Double, savedAmount As Double) As String
            Dim limit As DataTable = DataAccess.GetTable(
                "SELECT l.pcn_limit AS limit_amount, (SELECT coalesce(sum(b.rpn_credit), 0) FROM op_bill b WHERE b.pt_no = l.pt_no " &
                "AND b.cu_code = l.cu_code AND b.rpc_cancel <> 'C' AND b.rpd_date::date BETWEEN l.pcd_fromdate AND l.pcd_todate) AS used " &
                "FROM patient_credit_limit l WHERE l.pt_no = @p0 AND l.cu_code = @p1 AND @p2::date BETWEEN l.pcd_fromdate AND l.pcd_todate " &
                "ORDER BY l.pcd_fromdate DESC LIMIT 1", ptNo, cuCode, visitDate)
            Return OverLimit(limit, savedAmount, amount, "patient")
        End Function

        Private Shared Function OverLimit(limit As DataTable, savedAmount As Double, amount As Double, who As String) As String
            If limit.Rows.Count = 0 Then Return ""
            Dim limitAmount As Double = CDbl(limit.Rows(0)("limit_amount"))
            Dim used As Double = CDbl(limit.Rows(0)("used")) - savedAmount
            If used + amount <= limitAmount Then Return ""
            Return "Credit limit of the " & who & " exceeded: limit " & limitAmount.ToString("0.00", CultureInfo.InvariantCulture) &
                ", already used " & used.ToString("0.00", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>"Y" or "N": whether OP credit bills are collected (OP parameter).</summary>
        Public Shared Function GetOpcreditCollectionFlag() As String
            Return If(DataAccess.GetScalar("SELECT opc_opcreditcollection FROM opparm LIMIT 1"), "").ToString()
        End Function

#Region "SQL helpers"

        ''' <summary>Inserts a row; pairs are column, value, column, value, …</summary>
        Private Shared Sub InsertRow(db As DataAccess, table As String, ParamArray pairs() As Object)
            Dim columns As New List(Of String), marks As New List(Of String), args As New List(Of Object)
            For i As Integer = 0 To pairs.Length - 1 Step 2
                columns.Add(CStr(pairs(i)))
                marks.Add(Mark(pairs(i + 1), args))
            Next
            db.Execute("INSERT INTO " & table & " (" & String.Join(", ", columns) & ") VALUES (" & String.Join(", ", marks) & ")", args.ToArray())
        End Sub

        ''' <summary>Updates the rows that match where ({0}, {1}… stand for keys); returns how many.</summary>
        Private Shared Function UpdateRow(db As DataAccess, table As String, where As String, keys() As Object, ParamArray pairs() As Object) As Integer
            Dim sets As New List(Of String), args As New List(Of Object)
            For i As Integer = 0 To pairs.Length - 1 Step 2
                sets.Add(CStr(pairs(i)) & " = " & Mark(pairs(i + 1), args))
            Next
            Dim keyMarks = keys.Select(Function(k) Mark(k, args)).ToArray()
            Return db.Execute("UPDATE " & table & " SET " & String.Join(", ", sets) & " WHERE " & String.Format(where, keyMarks), args.ToArray())
        End Function

        ''' <summary>The parameter mark for a value; a missing text is stored as "".</summary>
        Private Shared Function Mark(value As Object, args As List(Of Object)) As String
            args.Add(If(value, ""))
            Return "@p" & (args.Count - 1)
        End Function

        Private Shared Function DateOrNull(value As DateTime) As Object
            Return If(value = DateTime.MinValue, DBNull.Value, CObj(value))
        End Function

        ''' <summary>A payment amount typed in the settlement popup, kept only when the bill is settled here.</summary>
        Private Shared Function Paid(settlement As String, amount As String) As Double
            Return If(settlement = "Y", Val(If(amount, "").Replace(",", "")), 0)
        End Function

#End Region

    End Class

End Namespace
