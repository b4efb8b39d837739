Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' One HospitalDto per HOSPITAL row that meets the criteria, so the list's count equals the
    ''' matching rows.
    ''' </summary>
    Public Class HospitalBLL
        Public Function Retrieve(ByVal crit As Criteria) As List(Of HospitalDto)
            Return DataAccess.Retrieve("HOSPITAL", crit).Rows.Cast(Of DataRow).Select(Function(r) New HospitalDto).ToList()
        End Function
    End Class
End Namespace
