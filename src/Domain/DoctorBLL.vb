Imports Cylaza.Mediware.CAS.SqlDataLayer

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Doctors.</summary>
    Public Class DoctorBLL

        ''' <summary>
        ''' The doctor's default tax in the hospital: DOC_TAXCODE, TXC_DESC, TXN_SALPER (percent) and
        ''' DON_TAXSPLITPER (share of the tax in the first split); the tax columns are null when
        ''' the doctor has none.
        ''' </summary>
        Public Function GetTaxSettingsForDoctor(doCode As String, hoCode As String) As DataTable
            Return DataAccess.GetTable(
                "SELECT d.doc_taxcode, t.txc_desc, t.txn_salper, d.don_taxsplitper FROM doctor d " &
                "LEFT JOIN tax t ON t.txc_code = d.doc_taxcode WHERE d.do_code = @p0 AND d.mh_code = @p1", doCode, hoCode)
        End Function

    End Class

End Namespace
