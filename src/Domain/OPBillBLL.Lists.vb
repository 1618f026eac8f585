Imports Cylaza.Mediware.CAS.SqlDataLayer

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>The lists that the payment and cancel popups offer.</summary>
    Partial Public Class OPBillBLL

        ''' <summary>
        ''' Each list comes back sorted by its description or name column, so a popup shows its
        ''' entries in that order.
        ''' </summary>
        Public Shared Function GetBankPaymentModes() As DataTable
            Return DataAccess.GetTable("SELECT bp_code, bpc_desc, bpc_type FROM bank_payment_mode ORDER BY bpc_desc")
        End Function

        Public Shared Function GetBanks() As DataTable
            Return DataAccess.GetTable("SELECT bkc_code, bkc_name FROM bank ORDER BY bkc_name")
        End Function

        Public Shared Function GetSwipeMachines() As DataTable
            ' A swipe machine with no bank gets an empty bkc_code instead of NULL, so callers read
            ' "" rather than DBNull when matching a machine to its bank.
            Return DataAccess.GetTable("SELECT sw_code, swc_desc, coalesce(bkc_code, '') AS bkc_code FROM swipe_machine ORDER BY swc_desc")
        End Function

        Public Shared Function GetDiscountAuthorities() As DataTable
            Return DataAccess.GetTable("SELECT da_code, dac_desc FROM discount_authority ORDER BY dac_desc")
        End Function

    End Class

End Namespace
