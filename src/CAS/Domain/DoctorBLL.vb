Namespace Cylaza.Mediware.CAS.Domain

    ' The hospital's doctors and house surgeons.
    Public Class DoctorBLL

        Public Function GetDoctorInfo(doCode As String) As DataTable
            Return Table("SELECT DOC_NAME, DP_CODE FROM doctor WHERE DO_CODE = ?", doCode)
        End Function

        ' name: the start of the names wanted, "" for all.
        Public Function GetHouseSurgeons(name As String) As DataTable
            Return Table("SELECT HS_CODE, HSC_DESC FROM house_surgeon WHERE HSC_DESC LIKE CONCAT(?, '%')", name)
        End Function

        Public Function RetrieveAsDt() As DataTable
            Return Table("SELECT DO_CODE AS DoCode, DOC_NAME AS DocName FROM doctor")
        End Function

    End Class

End Namespace
