Namespace Cylaza.Mediware.CAS.Domain

    Public Class PatientBLL

        ' A patient number typed as digits alone becomes the hospital's prefix and the digits zero-padded
        ' to the hospital's length; any other entry stays as typed, upper-cased.
        Public Function PatientNumberConvert(ByVal sPatientNo As String) As String
            If Text.RegularExpressions.Regex.IsMatch(sPatientNo, "^[0-9]+$") Then
                Dim oSettings As HospitalSettingsDto = New SettingsBLL().GetHospitalSettings()
                Return oSettings.PatientNoPrefix & sPatientNo.PadLeft(oSettings.PatientNoLength, "0"c)
            End If
            Return sPatientNo.ToUpper()
        End Function

    End Class

End Namespace
