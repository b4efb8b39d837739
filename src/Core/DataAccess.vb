Imports System.Configuration
Imports Mono.Data.Sqlite
Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Runs SQL on the portal's SQLite database (connection string PortalDb in web.config). The
    ''' values are bound in order to the parameters @p0, @p1, ...
    ''' </summary>
    Friend Class DataAccess
        Public Shared Function GetDataTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Using con As New SqliteConnection(ConfigurationManager.ConnectionStrings("PortalDb").ConnectionString)
                Dim cmd As New SqliteCommand(sql, con)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Dim dt As New DataTable
                con.Open()
                Call New SqliteDataAdapter(cmd).Fill(dt)
                Return dt
            End Using
        End Function

        ''' <summary>The rows of a table that meet the criteria.</summary>
        Public Shared Function Retrieve(ByVal table As String, ByVal crit As Criteria) As DataTable
            Dim sql = "SELECT * FROM " & table
            Dim values As New List(Of Object)
            For Each c In crit.Conditions
                sql &= If(values.Count = 0, " WHERE ", " " & If(c.Item4 = "", "AND", c.Item4) & " ") & "[" & c.Item1 & "] " & c.Item2 & " @p" & values.Count
                values.Add(c.Item3)
            Next
            Return GetDataTable(sql, values.ToArray())
        End Function
    End Class
End Namespace
