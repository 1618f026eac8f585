Imports Cylaza.Mediware.CAS.SqlDataLayer

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' What the billing page reads to start a bill and to look up a patient: bill numbers, the
    ''' working date, the patient, blocks, visits, insurance, dues and the user's discount limits.
    ''' </summary>
    Partial Public Class OPBillBLL

        ''' <summary>
        ''' The number the next bill of the type gets in the branch and hospital: the type's letter
        ''' and six digits, one past the highest of its bills there, cancelled ones included
        ''' (O000001 for the first OP bill).
        ''' </summary>
        Public Shared Function GetRPNo(blCode As String, billType As String, hoCode As String) As String
            Dim last = DataAccess.GetScalar(
                "SELECT max(substr(rp_no, length(@p1) + 1)::int) FROM op_bill " &
                "WHERE bl_code = @p0 AND rpc_cacr = @p1 AND mh_code = @p2 AND left(rp_no, length(@p1)) = @p1 " &
                "AND substr(rp_no, length(@p1) + 1) ~ '^[0-9]+$'", blCode, billType, hoCode)
            Return billType & (If(IsDBNull(last), 0, CInt(last)) + 1).ToString("000000")
        End Function

        ''' <summary>The working date (opd_wdate) new bills take; no row when none is set.</summary>
        Public Shared Function GetDate() As DataTable
            Return DataAccess.GetTable("SELECT opd_wdate FROM opparm WHERE opd_wdate IS NOT NULL")
        End Function

        ''' <summary>
        ''' The patient with salutation, patient type, default bill type (ptc_type), customer and
        ''' doctor (docode, doc_name).
        ''' </summary>
        Public Shared Function GetRPPatient(ptNo As String) As DataTable
            Return DataAccess.GetTable(
                "SELECT p.pt_no, p.ptc_ptname, p.sa_code, s.sac_name AS sac_desc, p.ptc_code AS pt_code, t.ptc_desc, " &
                "p.ptc_type, p.cu_code, c.cuc_name, p.do_code AS docode, d.doc_name " &
                "FROM patient p LEFT JOIN salutation s ON s.sa_code = p.sa_code " &
                "LEFT JOIN patient_type t ON t.ptc_code = p.ptc_code LEFT JOIN customer c ON c.cu_code = p.cu_code " &
                "LEFT JOIN doctor d ON d.do_code = p.do_code WHERE p.pt_no = @p0", ptNo)
        End Function

        ''' <summary>The patient's block: its message (msg) and whether it stops billing (Ptc_Stop "Y"). No row when not blocked.</summary>
        Public Shared Function GetRPBlockPatient(ptNo As String) As DataTable
            Return DataAccess.GetTable("SELECT ptc_stop, ptc_reason AS msg FROM patient_block WHERE pt_no = @p0", ptNo)
        End Function

        ''' <summary>Whether the visit's bills take tax (VSC_TAXREQ).</summary>
        Public Shared Function GetTaxDetailsOfVisit(visitSlno As String) As DataTable
            Return DataAccess.GetTable("SELECT vsc_slno, vsc_taxreq FROM visit WHERE vsc_slno = @p0", visitSlno)
        End Function

        ''' <summary>
        ''' The patient's insurance in the hospital valid on billDate (INS_SLNO, SC_CODE, SCC_DESC),
        ''' latest first. With a visit, only the insurance the visit is under.
        ''' </summary>
        Public Shared Function GetRPInsslno(billDate As Date, ptNo As String, hoCode As String, visitSlno As String) As DataTable
            Return DataAccess.GetTable(
                "SELECT i.ins_slno, i.sc_code, s.scc_desc FROM patient_insurance i JOIN scheme s ON s.sc_code = i.sc_code " &
                "WHERE i.pt_no = @p1 AND i.mh_code = @p2 AND @p0::date BETWEEN i.insd_from AND i.insd_to " &
                "AND (coalesce(@p3, '') = '' OR i.ins_slno = (SELECT v.ins_slno FROM visit v WHERE v.vsc_slno = @p3)) " &
                "ORDER BY i.insd_from DESC", billDate, ptNo, hoCode, visitSlno)
        End Function

        ''' <summary>
        ''' The patient's visits in the hospital on visitDate, with the doctor doCode ("" for any
        ''' doctor), billed ("Y") or not yet billed ("N"), in order of visit.
        ''' </summary>
        Public Shared Function GetPatientVisitDetails(ptNo As String, visitDate As Date, hoCode As String, doCode As String, billed As String) As DataTable
            Return DataAccess.GetTable(
                "SELECT vsc_slno, do_code, vsd_date, vsc_taxreq, vsc_billed, opc_visitcompletion, vsc_reopened FROM visit " &
                "WHERE pt_no = @p0 AND vsd_date = @p1::date AND mh_code = @p2 AND (@p3 = '' OR do_code = @p3) AND vsc_billed = @p4 " &
                "ORDER BY vsc_slno", ptNo, visitDate, hoCode, doCode, billed)
        End Function

        ''' <summary>How many visits the patient has in the hospital on visitDate.</summary>
        Public Shared Function GetPatientVisitCount(ptNo As String, visitDate As Date, hoCode As String) As Integer
            Return CInt(DataAccess.GetScalar("SELECT count(*) FROM visit WHERE pt_no = @p0 AND vsd_date = @p1::date AND mh_code = @p2",
                                             ptNo, visitDate, hoCode))
        End Function

        ''' <summary>Whether OP bills need a visit (Opc_Visitbasedonopcredit).</summary>
        Public Shared Function GetVisitReqFromOpparm() As DataTable
            Return DataAccess.GetTable("SELECT opc_visitbasedonopcredit FROM opparm")
        End Function

        ''' <summary>"Y" when the customer's patients are billed only on a day they visit, else "N".</summary>
        Public Shared Function VisitReqForCustomer(cuCode As String) As String
            Return If(DataAccess.GetScalar("SELECT cuc_visitreq FROM customer WHERE cu_code = @p0", cuCode), "N").ToString()
        End Function

        ''' <summary>"Y" when the page warns of a patient's due amount, else "N".</summary>
        Public Shared Function DueAlertParameter() As String
            Return If(DataAccess.GetScalar("SELECT opc_duealert FROM opparm"), "N").ToString()
        End Function

        ''' <summary>What the patient still owes the hospital.</summary>
        Public Shared Function GetDueAmount(ptNo As String, hoCode As String) As Double
            Return CDbl(DataAccess.GetScalar("SELECT coalesce(sum(dun_amount - dun_paid), 0) FROM patient_due WHERE pt_no = @p0 AND mh_code = @p1",
                                             ptNo, hoCode))
        End Function

        ''' <summary>The currency amounts are shown in, e.g. "AED".</summary>
        Public Shared Function GetCurrencyNotation() As String
            Return If(DataAccess.GetScalar("SELECT opc_currency FROM opparm"), "").ToString()
        End Function

        ''' <summary>What the insurance takes co-payment on (Op_Coperbasedon: N net, G gross, D discount after co-payment).</summary>
        Public Shared Function GetRPCoPayDeductPercg(insSlno As String) As DataTable
            Return DataAccess.GetTable("SELECT op_coperbasedon FROM patient_insurance WHERE ins_slno = @p0", insSlno)
        End Function

        ''' <summary>The highest discount percentages the user may give on non-insured and insured lines (Noninsured, Insured).</summary>
        Public Shared Function UserWiseDiscount(usCode As String, hoCode As String) As DataTable
            Return DataAccess.GetTable("SELECT usn_noninsured AS noninsured, usn_insured AS insured FROM user_discount WHERE us_code = @p0 AND mh_code = @p1",
                                       usCode, hoCode)
        End Function

    End Class

End Namespace
