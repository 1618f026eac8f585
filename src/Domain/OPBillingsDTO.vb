Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' The header of an outpatient bill, as the billing page fills it for OPBillBLL.SaveOPBill.
    ''' Amounts typed into the settlement popup (cash, card, cheque, collected, returned) stay
    ''' text, because those boxes may be left blank.
    ''' </summary>
    Public Class OPBillingsDTO
        ''' <summary>
        ''' Every String property here starts as Nothing, not as an empty string, until the page
        ''' assigns it. Code that trims or compares an unset key such as RPC_SLNO must allow for
        ''' Nothing.
        ''' </summary>
        Public Property RPC_SLNO As String
        Public Property RP_NO As String
        ''' <summary>
        ''' RPD_DATE and RPD_EDDATE are DateTime structures, so an unset one holds DateTime.MinValue
        ''' rather than Nothing. "Not given" can only be told apart by comparing against that value.
        ''' </summary>
        Public Property RPD_DATE As DateTime
        Public Property RPD_EDDATE As DateTime
        Public Property RPC_TYPE As String
        Public Property RPC_CACR As String
        Public Property RPC_ENT As String
        Public Property MH_CODE As String
        Public Property BL_CODE As String
        Public Property CN_CODE As String
        Public Property US_CODE As String
        Public Property PT_NO As String
        Public Property SA_CODE As String
        Public Property PTC_NAME As String
        Public Property RPC_PTCODE As String
        Public Property CU_CODE As String
        Public Property DO_CODE As String
        Public Property VSC_SLNO As String
        Public Property INS_SLNO As String
        Public Property SC_CODE As String
        Public Property RPC_COPERBASEDON As String
        Public Property RPC_TAXONNET As String
        Public Property RPC_FINYEAR As String
        Public Property RPC_PATIENT As String
        Public Property RPC_INHOUSE As String
        Public Property RPC_WESTBILL As String
        Public Property RPC_COLLPRINT As String
        Public Property RPC_CASHTYPE As String
        Public Property RPC_MACHINE As String
        Public Property RPC_OSUSER As String
        Public Property RPC_MODULE As String

        ''' <summary>
        ''' Each Decimal amount from here through the tax splits starts at 0 when unset. A field the
        ''' page does not fill adds zero to any sum instead of raising an error.
        ''' </summary>
        Public Property RPN_GROAMT As Decimal
        Public Property RPN_DISAMT As Decimal
        Public Property RPN_NETAMT As Decimal
        Public Property RPN_TOTDEDUCT As Decimal
        Public Property RPN_TOTCOPAYMENT As Decimal
        Public Property RPN_PTPAYABLE As Decimal
        Public Property RPN_CREDIT As Decimal
        Public Property RPN_ACTCREDIT As Decimal
        Public Property RPN_ADVANCE As Decimal
        Public Property RPN_ROUND As Decimal
        Public Property RPN_REFUND As Decimal
        Public Property RPN_COLLECTED As Decimal
        Public Property RPN_ADJPAID As Decimal
        Public Property RPN_ADJRECV As Decimal
        Public Property RPN_BALANCE As Decimal
        Public Property RPN_OUTSTAND As Decimal
        ''' <summary>
        ''' The tax totals and their splits are separate stored values. The class derives none of
        ''' them from the others, so the caller must set each one.
        ''' </summary>
        Public Property RPN_TOTTAX As Decimal
        Public Property RPN_TOTTAXCH As Decimal
        Public Property RPN_TOTTAXCR As Decimal
        Public Property RPN_TAXSPLIT1 As Decimal
        Public Property RPN_TAXSPLIT2 As Decimal
        Public Property RPN_TAXSPLIT1CH As Decimal
        Public Property RPN_TAXSPLIT2CH As Decimal
        Public Property RPN_TAXSPLIT1CR As Decimal
        Public Property RPN_TAXSPLIT2CR As Decimal

        ''' <summary>"P" while a separate cash counter has still to collect; "C" once cancelled.</summary>
        Public Property RPC_CANCEL As String
        Public Property RPC_CANREMARKS As String
        ''' <summary>Collection date, user and counter; a counter code means a cash counter settled it.</summary>
        Public Property RPD_COLLDATE As DateTime
        Public Property RPC_COLLUSCODE As String
        Public Property RPC_COLLCNCODE As String

        ''' <summary>
        ''' The class does not parse these text amounts. Blank text, Nothing and non-numeric text
        ''' all pass through unchanged to whatever code converts them.
        ''' </summary>
        Public Property RPN_CASH As String
        Public Property RPN_CARD As String
        Public Property RPN_CHEQUE As String
        Public Property RPN_COLLEDCASH As String
        Public Property RPN_BALANCECASHRETURN As String
        Public Property Rpc_Banktranstype As String
        Public Property Bp_Code As String
        Public Property Bkc_Code As String
        Public Property Sw_Code As String
        Public Property RPC_NAME As String
        Public Property RPC_NO As String
        ''' <summary>
        ''' RPD_CHQDATE and RPD_EXPDATE are DateTime, so a settlement without a cheque or card
        ''' leaves them at DateTime.MinValue rather than empty.
        ''' </summary>
        Public Property RPD_CHQDATE As DateTime
        Public Property RPC_ACCNO As String
        Public Property RPC_CARDNO As String
        Public Property RPC_CARDNAME As String
        Public Property RPD_EXPDATE As DateTime
        Public Property RPC_CCAUTHCODE As String
        Public Property RPC_CARDAPPCODE As String

        Public Property RPC_ESIBILLNO As String
        Public Property RPC_ESINO As String
        ''' <summary>
        ''' The ESI admission and discharge dates are held as String, unlike the DateTime fields
        ''' above. They carry whatever text is assigned and have no default date, so a blank value
        ''' stays blank.
        ''' </summary>
        Public Property RPD_ESIADMOPDATE As String
        Public Property RPD_ESIDISDATE As String
    End Class

End Namespace
