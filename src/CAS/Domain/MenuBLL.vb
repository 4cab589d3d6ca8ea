Namespace Cylaza.Mediware.CAS.Domain

    Public Class MenuBLL

        ' The user's menu entries of one kind in that hospital ("S": the special rights such as DISAPPROVAL).
        Public Function GetUserMenuData(hoCode As String, userCode As String, userName As String, cmodule As String, menuType As String, filter As String) As DataTable
            Return Table("SELECT CMENU_UNIQUEID FROM user_menu WHERE HO_CODE = ? AND USER_CODE = ? AND MENU_TYPE = ?", hoCode, userCode, menuType)
        End Function

    End Class

End Namespace
