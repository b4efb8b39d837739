Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>A row of the HOSPITAL table.</summary>
    Public Class HospitalDto
    End Class
End Namespace
