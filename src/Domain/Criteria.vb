Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' The conditions of a Retrieve: each one a field, an operator, a value and the word that joins
    ''' it to the condition before (AND when empty). The values reach the SQL as parameters.
    ''' </summary>
    Public Class Criteria
        Friend ReadOnly Conditions As New List(Of Tuple(Of String, String, Object, String))

        Public Sub Add(ByVal field As String, ByVal operatorText As String, ByVal value As Object, ByVal joinWord As String)
            Conditions.Add(Tuple.Create(field, operatorText, value, joinWord))
        End Sub

        Public Sub Clear()
            Conditions.Clear()
        End Sub
    End Class
End Namespace
