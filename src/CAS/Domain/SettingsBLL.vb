Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    Public Class SettingsBLL

        Public Function GetDoctorSettings(doCode As String) As DoctorSettingsDto
            Dim doctor = Table("SELECT DIGITAL_SIGN FROM doctor WHERE DO_CODE = ?", doCode)
            ' DigitalSignNeeded is True only when a doctor row exists and its DIGITAL_SIGN is "Y",
            ' so an unknown code gives False instead of failing.
            Return New DoctorSettingsDto With {.DigitalSignNeeded = doctor.Rows.Count > 0 AndAlso doctor.Rows(0)("DIGITAL_SIGN") = "Y"}
        End Function

    End Class

End Namespace
