Imports Cylaza.Mediware.CAS.SqlDataLayer

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Advances and card payments.</summary>
    Public Class OPAdvanceBLL

        ''' <summary>The bank a card swipe machine pays into by default ("" when it has none).</summary>
        Public Function GetDefaultSwipemachine(swCode As String) As String
            Return If(DataAccess.GetScalar("SELECT bkc_code FROM swipe_machine WHERE sw_code = @p0", swCode), "").ToString()
        End Function

    End Class

End Namespace
