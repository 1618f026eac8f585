Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>The part of one advance receipt (Ar_Slno) that a bill uses (Oac_Amount).</summary>
    Public Class BillingDto
        Public Property Ar_Slno As String
        Public Property Oac_Amount As Decimal
    End Class

End Namespace
