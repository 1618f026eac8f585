Imports Cylaza.Mediware.CAS.SqlDataLayer

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Menus and special rights granted to users.</summary>
    Public Class MenuBLL

        ''' <summary>
        ''' The menu entries of the module and menu type ("S": special rights) granted to the user
        ''' in the hospital (CMENU_UNIQUEID). userName and parentMenu (the page passes "") do not
        ''' narrow the list.
        ''' </summary>
        Public Function GetUserMenuData(hoCode As String, usCode As String, userName As String, moduleCode As String, menuType As String, parentMenu As String) As DataTable
            Return DataAccess.GetTable(
                "SELECT cmenu_uniqueid FROM user_menu WHERE mh_code = @p0 AND us_code = @p1 AND cmenu_module = @p2 AND cmenu_type = @p3 " &
                "ORDER BY cmenu_uniqueid", hoCode, usCode, moduleCode, menuType)
        End Function

    End Class

End Namespace
