Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.SqlDataLayer

    ''' <summary>Users' rights.</summary>
    Public Class UserProfileDAL

        ''' <summary>The user's add, edit and delete rights on the screen uniqueId of the module in the hospital; none without a row.</summary>
        Public Function GetUserRightsByUniqueid(usCode As String, moduleCode As String, uniqueId As String, hoCode As String) As UserRightsDto
            Dim rights As New UserRightsDto
            Dim table As DataTable = DataAccess.GetTable(
                "SELECT urc_add, urc_edit, urc_delete FROM user_rights WHERE us_code = @p0 AND urc_module = @p1 AND ur_uniqueid = @p2 AND mh_code = @p3",
                usCode, moduleCode, uniqueId, hoCode)
            If table.Rows.Count > 0 Then
                rights.Add = table.Rows(0)("urc_add").ToString() = "Y"
                rights.Edit = table.Rows(0)("urc_edit").ToString() = "Y"
                rights.Delete = table.Rows(0)("urc_delete").ToString() = "Y"
            End If
            Return rights
        End Function

    End Class

End Namespace
