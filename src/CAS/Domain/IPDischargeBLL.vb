Imports System.Web

Namespace Cylaza.Mediware.CAS.Domain

    Public Class IPDischargeBLL

        ' Mode "": the signed-in user holds the admission's discharge summary unless somebody already does;
        ' mode "C": the signed-in user lets it go. Returns the holder (USER_OPEN, UserName), if any.
        Public Function CheckDSOpenUser(ptNo As String, ipNo As String, cvSlno As String, mode As String) As DataTable
            Dim session = HttpContext.Current.Session
            If mode = "C" Then
                Execute("DELETE FROM ds_open_user WHERE IP_NO = ? AND CV_SLNO = ? AND USER_OPEN = ?", ipNo, cvSlno, session("UserCode"))
            Else
                Execute("INSERT INTO ds_open_user (IP_NO, CV_SLNO, PT_NO, USER_OPEN, USER_NAME) VALUES (?, ?, ?, ?, ?) " &
                        "ON DUPLICATE KEY UPDATE USER_OPEN = USER_OPEN", ipNo, cvSlno, ptNo, session("UserCode"), session("UserName"))
            End If
            Return Table("SELECT USER_OPEN, USER_NAME AS UserName FROM ds_open_user WHERE IP_NO = ? AND CV_SLNO = ?", ipNo, cvSlno)
        End Function

    End Class

End Namespace
