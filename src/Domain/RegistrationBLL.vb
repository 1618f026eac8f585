Imports Cylaza.Mediware.CAS.SqlDataLayer

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>The OP parameters and the registration facts billing checks: death and admission.</summary>
    Public Class RegistrationBLL

        ''' <summary>The OP parameters (opparm) when they belong to the hospital; no row otherwise.</summary>
        Public Function GetParamData(hoCode As String) As DataTable
            Return DataAccess.GetTable("SELECT * FROM opparm WHERE mh_code = @p0", hoCode)
        End Function

        ''' <summary>How old a bill may be and still be edited: OPN_BACKDAYS in days (OPC_BACKDAYSEDITMODE "D") or hours.</summary>
        Public Function GetBackdayEditing() As DataTable
            Return DataAccess.GetTable("SELECT opn_backdays, opc_backdayseditmode FROM opparm")
        End Function

        ''' <summary>"1" when the patient's death is recorded, "0" when not. The page passes 0 for mode; it does not change the answer.</summary>
        Public Function CheckDeathOfPatient(ptNo As String, mode As Integer) As String
            Return DataAccess.GetScalar("SELECT count(*) FROM patient WHERE pt_no = @p0 AND ptd_death IS NOT NULL", ptNo).ToString()
        End Function

        ''' <summary>"Y" while the patient is admitted (an admission without discharge), else "N".</summary>
        Public Function CheckPatientAdmittedStatus(ptNo As String) As String
            Return DataAccess.GetScalar(
                "SELECT CASE WHEN EXISTS (SELECT 1 FROM ip_admission WHERE pt_no = @p0 AND ipd_disdate IS NULL) THEN 'Y' ELSE 'N' END",
                ptNo).ToString()
        End Function

    End Class

End Namespace
