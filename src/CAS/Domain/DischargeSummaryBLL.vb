Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    ' An admission's discharge summary: its people, its approval, and the departments and doctors ranked on it.
    ' A summary is the admission's (IP_NO) for one CV_SLNO; TR_SLNO records the transfer it was last opened for.
    Public Class DischargeSummaryBLL

        ' The admission's departments, each with its head doctor; {0} and {1} add the saved rank.
        Private Const DepartmentsSql As String =
            "SELECT DISTINCT p.DP_CODE, p.DPC_DESC, h.DO_CODE, h.DOC_NAME AS MAINDOC_NAME, h.SPC_DESC, h.TYPE_HEAD_ASST, h.DOC_QUAL AS QUAL{0} " &
            "FROM ip_doctor i JOIN doctor d ON d.DO_CODE = i.DO_CODE JOIN department p ON p.DP_CODE = d.DP_CODE " &
            "JOIN doctor h ON h.DO_CODE = p.HEAD_DO_CODE{1} WHERE i.IP_NO = ? AND p.HO_CODE = ? ORDER BY p.DPC_DESC"

        Public Function GetIPadmissDischarge(ipNo As String) As DataTable
            Return Table("SELECT IPC_STATUS, IPD_DISC FROM ip_admission WHERE IP_NO = ?", ipNo)
        End Function

        Public Function GetDischargeSummary(ipNo As String, cvSlno As String, trSlno As String, doCode As String) As DataTable
            ' IP_NO and CV_SLNO alone pick the summary; the DS_SLNO read here is the key the
            ' approval, cancel and password methods update by.
            Return Table("SELECT DS_SLNO, PREPAREDCODE, DSC_EMPPREPARED, SIGNEDCODE, DSC_SIGNAUTH, DSC_APPROVAL, APPROVEDCODE, REF_DO_CODE, IPD_DISC " &
                         "FROM discharge_summary WHERE IP_NO = ? AND CV_SLNO = ?", ipNo, cvSlno)
        End Function

        Public Function UpdateTrslno(trSlno As String, ipNo As String, doCode As String) As Boolean
            ' Sets TR_SLNO on every discharge_summary row of the admission, whatever its CV_SLNO;
            ' True when the reported count is above zero.
            Return Execute("UPDATE discharge_summary SET TR_SLNO = ? WHERE IP_NO = ?", trSlno, ipNo) > 0
        End Function

        Public Function GetDoctorDetails(ipNo As String, cvSlno As String, trSlno As String, hoCode As String) As DataTable
            ' Lists the admission's doctors whose department belongs to hoCode; with no DISTINCT,
            ' a doctor on two ip_doctor rows is listed twice.
            Return Table("SELECT d.DO_CODE, d.DOC_NAME, d.DOC_QUAL FROM ip_doctor i JOIN doctor d ON d.DO_CODE = i.DO_CODE " &
                         "JOIN department p ON p.DP_CODE = d.DP_CODE WHERE i.IP_NO = ? AND p.HO_CODE = ? ORDER BY d.DOC_NAME", ipNo, hoCode)
        End Function

        Public Function GetDoctorSettings(ipNo As String, cvSlno As String, trSlno As String) As DataTable
            Return Table("SELECT DO_CODE, `RANK` FROM ds_doctor WHERE IP_NO = ? AND CV_SLNO = ?", ipNo, cvSlno)
        End Function

        Public Function GetDepartmentDetails(ipNo As String, cvSlno As String, trSlno As String, hoCode As String) As DataTable
            ' Both placeholders are empty, so only the head-doctor columns come back, and ipNo and
            ' hoCode fill the two ?s.
            Return Table(String.Format(DepartmentsSql, "", ""), ipNo, hoCode)
        End Function

        Public Function GetDepartmentDtls(ipNo As String, cvSlno As String, trSlno As String, hoCode As String) As DataTable
            ' The LEFT JOIN's ? comes before the WHERE's two, so cvSlno is passed first. A
            ' department with no saved ds_department row still appears, with a NULL RANK.
            Return Table(String.Format(DepartmentsSql, ", s.`RANK`",
                                       " LEFT JOIN ds_department s ON s.IP_NO = i.IP_NO AND s.CV_SLNO = ? AND s.DP_CODE = p.DP_CODE"), cvSlno, ipNo, hoCode)
        End Function

        Public Function GetDepartmentSettings(ipNo As String, cvSlno As String, trSlno As String, hoCode As String) As DataTable
            Return Table("SELECT MAINDO_CODE, `RANK` FROM ds_department WHERE IP_NO = ? AND CV_SLNO = ?", ipNo, cvSlno)
        End Function

        Public Function GetDepartmentStngs(ipNo As String, cvSlno As String, trSlno As String, hoCode As String) As DataTable
            ' Returns the same rows as GetDepartmentSettings.
            Return GetDepartmentSettings(ipNo, cvSlno, trSlno, hoCode)
        End Function

        ' name: the start of the names wanted, "" for all; code: the one wanted, "" for any.
        Public Function GetEmployeMaster(name As String, code As String) As DataTable
            ' code is passed twice for its two ?s. For example, name "Ra" with code "" returns
            ' every staff member whose name starts with "Ra". A % or _ in name also acts as a LIKE
            ' wildcard.
            Return Table("SELECT EMC_CODE, EMC_NAME FROM staff WHERE EMC_NAME LIKE CONCAT(?, '%') AND (? = '' OR EMC_CODE = ?)", name, code, code)
        End Function

        Public Function GetReffDoctors(name As String, code As String) As DataTable
            Return Table("SELECT REF_DO_CODE AS DoCode, REF_DOC_NAME AS DocName FROM ref_doctor " &
                         "WHERE REF_DOC_NAME LIKE CONCAT(?, '%') AND (? = '' OR REF_DO_CODE = ?)", name, code, code)
        End Function

        ' mode "UPDATE" writes the summary's people and date, approved when an approver is given; "CANCEL" clears the approval.
        Public Function SaveorCancelDischargeApproval(summary As DischargeSummaryDto, mode As String, ipNo As String, trSlno As String, cvSlno As String) As Boolean
            ' Any mode other than "CANCEL" takes the update path below.
            If mode = "CANCEL" Then
                ' Cancelling leaves the people and date unchanged: it clears the approval and the
                ' approver and rewrites DSC_SIGNAUTH from SigAuthorisation.
                Return Execute("UPDATE discharge_summary SET DSC_APPROVAL = 'N', APPROVEDCODE = NULL, DSC_SIGNAUTH = ? WHERE DS_SLNO = ?",
                               IIf(summary.SigAuthorisation, "Y", "N"), summary.DSSlno) > 0
            End If
            ' NULLIF stores empty codes as NULL, and Db stores Nothing as NULL. VB treats Nothing
            ' as equal to "", so DisChargeApproval True with ApprovedDocode "" or Nothing saves
            ' DSC_APPROVAL 'N' and APPROVEDCODE NULL.
            Return Execute("UPDATE discharge_summary SET APPROVEDCODE = NULLIF(?, ''), PREPAREDCODE = NULLIF(?, ''), SIGNEDCODE = NULLIF(?, ''), " &
                           "DSC_EMPPREPARED = NULLIF(?, ''), REF_DO_CODE = NULLIF(?, ''), IPD_DISC = ?, DSC_APPROVAL = ? WHERE DS_SLNO = ?",
                           summary.ApprovedDocode, summary.PreparedDoCode, summary.SignedUserCode, summary.EmpPrepared, summary.RefDoCode,
                           summary.DischrgeDate, IIf(summary.DisChargeApproval AndAlso summary.ApprovedDocode <> "", "Y", "N"), summary.DSSlno) > 0
        End Function

        ' The summary's saved departments become the list, with its ranks.
        Public Function SaveDepartmentDetails(departments As List(Of DischargeSummaryDto), ptNo As String, ipNo As String, cvSlno As String, trSlno As String, mode As String) As Boolean
            ' The delete and each insert run on separate connections. If an insert throws, the old
            ' rows are already gone and only the earlier new ones remain. An empty list leaves the
            ' summary with no departments.
            Execute("DELETE FROM ds_department WHERE IP_NO = ? AND CV_SLNO = ?", ipNo, cvSlno)
            For Each department In departments
                Execute("INSERT INTO ds_department (IP_NO, CV_SLNO, DP_CODE, MAINDO_CODE, `RANK`) VALUES (?, ?, ?, ?, ?)",
                        ipNo, cvSlno, department.DepartmentCode, department.mainDoctCode, department.Rank)
            Next
            ' True whenever no statement throws; the insert counts are not checked.
            Return True
        End Function

        ' The summary's saved doctors become the list, with its ranks.
        Public Function SaveDoctorDetails(doctors As List(Of DischargeSummaryDto), ptNo As String, ipNo As String, cvSlno As String, trSlno As String, mode As String) As Boolean
            ' Same delete-then-insert pattern as SaveDepartmentDetails, with the same result when
            ' an insert throws partway.
            Execute("DELETE FROM ds_doctor WHERE IP_NO = ? AND CV_SLNO = ?", ipNo, cvSlno)
            For Each doctor In doctors
                Execute("INSERT INTO ds_doctor (IP_NO, CV_SLNO, DO_CODE, `RANK`) VALUES (?, ?, ?, ?)", ipNo, cvSlno, doctor.DoctorCode, doctor.Rank)
            Next
            Return True
        End Function

        ' True when the password is the doctor's signing password; the summary is then signature-authorised.
        Public Function ValidateUpdateDocPassword(doCode As String, password As String, dsSlno As String) As Boolean
            ' MySQL hashes the password with SHA2-256 and compares it with SIGN_PASSWORD. A wrong
            ' code or password makes the join match nothing, so no row changes and the method
            ' returns False.
            Return Execute("UPDATE discharge_summary s JOIN doctor d ON d.DO_CODE = ? AND d.SIGN_PASSWORD = SHA2(?, 256) " &
                           "SET s.DSC_SIGNAUTH = 'Y' WHERE s.DS_SLNO = ?", doCode, password, dsSlno) > 0
        End Function

    End Class

End Namespace
