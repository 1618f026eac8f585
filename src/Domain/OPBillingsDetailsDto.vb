Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' One procedure line of an outpatient bill. DetailsType tells SaveOPBill what the page did
    ''' with the line: "Saved" (added), "Edited" (changed) or "Removed".
    ''' </summary>
    Public Class OPBillingsDetailsDto
        ''' <summary>
        ''' RPC_SLNO, RP_NO, RPD_DATE and several codes repeat fields of the bill header. The two
        ''' classes hold no reference to each other, so each line carries its own copies and nothing
        ''' here keeps them matched to the header.
        ''' </summary>
        Public Property RPC_SLNO As String
        Public Property RP_NO As String
        Public Property RPD_DATE As DateTime
        Public Property RPC_CNT As String
        Public Property RPC_CODE As String
        Public Property RPC_CACR As String
        Public Property MH_CODE As String
        Public Property BL_CODE As String
        Public Property US_CODE As String
        Public Property PT_NO As String
        Public Property PD_CODE As String
        Public Property DO_CODE As String
        Public Property DA_CODE As String
        Public Property DC_CODE As String
        Public Property RPC_SCHEME As String
        Public Property RPC_PATIENT As String
        Public Property RPC_ZERORATE As String

        ''' <summary>
        ''' All amounts and percentages are Decimal and start at 0 when unset. The class computes
        ''' none of them, so RPN_NETAMT is kept as given rather than derived from quantity, rate and
        ''' discount.
        ''' </summary>
        Public Property RPN_QTY As Decimal
        Public Property RPN_RATE As Decimal
        Public Property RPN_GROAMT As Decimal
        Public Property RPN_DISPER As Decimal
        Public Property RPN_DISAMT As Decimal
        Public Property RPN_NETAMT As Decimal
        Public Property RPN_COST As Decimal
        Public Property RPN_ACTUAL As Decimal
        Public Property OPN_DEDUCTPER As Decimal
        Public Property RPN_DEDUCT As Decimal
        Public Property RPN_COPAYMENTPER As Decimal
        Public Property RPN_COPAYMENT As Decimal
        Public Property RPN_REFUND As Decimal

        ''' <summary>
        ''' RPC_TAXCODE is the only text field in the tax group. The rate and amounts below stay 0
        ''' for a line whose tax fields are not set.
        ''' </summary>
        Public Property RPC_TAXCODE As String
        Public Property RPN_TAXPER As Decimal
        Public Property RPN_TOTTAX As Decimal
        Public Property RPN_TOTTAXCH As Decimal
        Public Property RPN_TOTTAXCR As Decimal
        Public Property RPN_TAXSPLITPER As Decimal
        Public Property RPN_TAXSPLIT1 As Decimal
        Public Property RPN_TAXSPLIT2 As Decimal
        Public Property RPN_TAXSPLIT1CH As Decimal
        Public Property RPN_TAXSPLIT2CH As Decimal
        Public Property RPN_TAXSPLIT1CR As Decimal
        Public Property RPN_TAXSPLIT2CR As Decimal

        ''' <summary>"C" when the line is cancelled, on BMD_CANDATE.</summary>
        Public Property RPC_CANCEL As String
        ''' <summary>
        ''' BMD_CANDATE is a DateTime, so an uncancelled line holds DateTime.MinValue here rather
        ''' than an empty value.
        ''' </summary>
        Public Property BMD_CANDATE As DateTime
        ''' <summary>
        ''' DetailsType is plain text that this class does not check. A line left unset has Nothing,
        ''' which is none of the three values named above.
        ''' </summary>
        Public Property DetailsType As String
    End Class

End Namespace
