Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>The group's hospitals: MH_Code and MultiHospitalName.</summary>
    Public Class MultiHospitalBLL
        ''' <summary>
        ''' The MULTI_HOSPITAL rows that meet the criteria. An empty Criteria adds no WHERE clause,
        ''' so every row comes back.
        ''' </summary>
        Public Function RetrieveAsDt(ByVal crit As Criteria) As DataTable
            Return DataAccess.Retrieve("MULTI_HOSPITAL", crit)
        End Function
    End Class
End Namespace
