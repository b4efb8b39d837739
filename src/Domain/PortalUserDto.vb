Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>A portal user of one hospital; PunCode 0 when no user was found.</summary>
    Public Class PortalUserDto
        Public Property PunCode As Long
        Public Property UserName As String
        Public Property PatientNo As String
        Public Property DisplayName As String
        Public Property Balance As Decimal
    End Class
End Namespace
