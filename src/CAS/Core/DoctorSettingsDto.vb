Namespace Cylaza.Mediware.CAS.Core

    ' A doctor's settings, as SettingsBLL reads them.
    Public Class DoctorSettingsDto
        Public Property DigitalSignNeeded As Boolean
    End Class

End Namespace
