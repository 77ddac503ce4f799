Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Reads the hospital settings row into a HospitalSettingsDto.
    ''' </summary>
    Public Class SettingsBLL

        ' The hospital's one settings row.
        Public Function GetHospitalSettings() As HospitalSettingsDto
            ' Rows(0) takes the first row only, and throws if the table is empty.
            Dim oRow As DataRow = GetDataTable("SELECT HS_PATNO_PREFIX, HS_PATNO_LENGTH FROM COM_HOSPITAL_SETTINGS").Rows(0)
            ' CInt throws where the length column is DBNull.
            Return New HospitalSettingsDto With {
                .PatientNoPrefix = oRow("HS_PATNO_PREFIX").ToString(),
                .PatientNoLength = CInt(oRow("HS_PATNO_LENGTH"))}
        End Function

    End Class

End Namespace
