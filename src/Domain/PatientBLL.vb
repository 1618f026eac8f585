Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Patient numbers as they are stored.</summary>
    Public Class PatientBLL

        Private Const NumberLength As Integer = 6

        ''' <summary>The patient number as stored: a number typed without its leading zeros gets them back ("12" → "000012").</summary>
        Public Function PatientNumberConvert(entry As String) As String
            Dim number As String = entry.Trim()
            If number.Length > 0 AndAlso number.Length < NumberLength AndAlso number.All(AddressOf Char.IsDigit) Then
                Return number.PadLeft(NumberLength, "0"c)
            End If
            Return number
        End Function

    End Class

End Namespace
