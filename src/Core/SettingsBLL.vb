Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    Public Class SettingsBLL
        Public Function GetHospitalSettings() As HospitalSettingsDto
            Dim sett As New HospitalSettingsDto
            Dim dt = DataAccess.GetDataTable("SELECT APPOINTMENT_MODE FROM HOSPITAL_SETTINGS LIMIT 1")
            ' LIMIT 1 reads a single row. With no row, AppointmentMode keeps its default 0, which
            ' matches neither enum member.
            If dt.Rows.Count > 0 Then sett.AppointmentMode = CInt(dt.Rows(0)("APPOINTMENT_MODE"))
            Return sett
        End Function
    End Class
End Namespace
