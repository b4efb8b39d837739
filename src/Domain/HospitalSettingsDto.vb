Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The hospital settings; any other appointment mode value shows no doctor list.</summary>
    Public Class HospitalSettingsDto
        Public Enum AppointmentModes
            SessionBasedAppoint = 1
            TimeSchedulingAppoint = 2
        End Enum

        Public Property AppointmentMode As AppointmentModes
    End Class
End Namespace
