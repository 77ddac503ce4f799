Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Carries the patient-number prefix and padded length that SettingsBLL reads.
    ''' </summary>
    Public Class HospitalSettingsDto
        Public Property PatientNoPrefix As String
        Public Property PatientNoLength As Integer
    End Class

End Namespace
