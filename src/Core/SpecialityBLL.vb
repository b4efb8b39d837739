Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>The specialities: SpCode and SpName.</summary>
    Public Class SpecialityBLL
        ''' <summary>
        ''' The SPECIALITY rows that meet the criteria. Field names are bracketed into the SQL and
        ''' values are bound as parameters.
        ''' </summary>
        Public Function RetrieveAsDt(ByVal crit As Criteria) As DataTable
            Return DataAccess.Retrieve("SPECIALITY", crit)
        End Function
    End Class
End Namespace
