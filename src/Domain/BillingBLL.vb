Imports Cylaza.Mediware.CAS.SqlDataLayer

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Checks on the user who bills.</summary>
    Public Class BillingBLL

        ''' <summary>"0" when one of the user's shifts in the hospital covers the time of day of atTime; else the message to show.</summary>
        Public Function CheckUserShift(atTime As DateTime, usCode As String, hoCode As String) As String
            Dim shifts = DataAccess.GetScalar("SELECT count(*) FROM user_shift WHERE us_code = @p0 AND mh_code = @p1 AND @p2::time BETWEEN ush_from AND ush_to",
                                              usCode, hoCode, atTime)
            Return If(CInt(shifts) > 0, "0", "No shift of the user covers this time")
        End Function

    End Class

End Namespace
