Namespace Cylaza.Mediware.CAS.Core

    ' One discharge summary's approval, or one department or doctor ticked on it, as the page hands it to DischargeSummaryBLL.
    Public Class DischargeSummaryDto
        ''' <summary>
        ''' Key of the discharge_summary row that the approval, cancel and password updates match on
        ''' DS_SLNO.
        ''' </summary>
        Public Property DSSlno As Integer
        Public Property ApprovedDocode As String
        Public Property PreparedDoCode As String
        Public Property SignedUserCode As String
        ''' <summary>
        ''' Read only when cancelling, where it becomes DSC_SIGNAUTH 'Y' or 'N'.
        ''' </summary>
        Public Property SigAuthorisation As Boolean
        Public Property EmpPrepared As String
        ''' <summary>
        ''' Saved as DSC_APPROVAL 'Y' only if ApprovedDocode is also non-empty.
        ''' </summary>
        Public Property DisChargeApproval As Boolean
        Public Property RefDocname As String
        Public Property RefDoCode As String
        Public Property DischrgeDate As DateTime

        ''' <summary>
        ''' The fields from here on carry list rows: SaveDepartmentDetails reads DepartmentCode,
        ''' mainDoctCode and Rank, and SaveDoctorDetails reads DoctorCode and Rank.
        ''' </summary>
        Public Property DepartmentCode As String
        Public Property DeptDesc As String
        Public Property MainDoctoName As String
        Public Property mainDoctCode As String
        Public Property spcDesc As String
        Public Property TypeHeadAsst As String
        Public Property QualHeadAsst As String
        Public Property DoctorName As String
        Public Property DoctorCode As String
        Public Property DoctorQual As String
        Public Property Rank As String
    End Class

End Namespace
