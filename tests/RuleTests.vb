Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain

''' <summary>The rules the jobs rest on.</summary>
Public Class RuleTests
    Public Sub New()
        Seed()
    End Sub

    <Fact>
    Public Sub HospitalPickerIsHiddenWithOneActiveHospital()
        ' With B inactive, A is the only active hospital, so the hospital div is hidden. Finally
        ' makes B active again.
        Sql("UPDATE MULTI_HOSPITAL SET Active = 'N' WHERE MH_Code = 'B'")
        Try
            Assert.Contains("<div id=""divHospital"" class=""option_box"" style=""display:none;"">", Browser.SignedIn("A").Html)
        Finally
            Sql("UPDATE MULTI_HOSPITAL SET Active = 'Y' WHERE MH_Code = 'B'")
        End Try
    End Sub

    <Fact>
    Public Sub AvailableDoctorsAreTheActiveOnesOfTheHospitalOnTheWeekday()
        Dim rows = New PortalUserBLL().GetAvailableDoctors("A", Date.Today).Rows.Cast(Of DataRow)
        ' D4 is inactive and D3 is at B, so both drop out. The rest come ordered by doctor name,
        ' then start time.
        Assert.Equal({"D1 Morning", "D1 Evening", "D2 Noon"}, rows.Select(Function(r) r("DOCODE") & " " & r("SESSIONNAME")))
        ' Evening's NULL end time comes back as DBNull, not as an empty string.
        Assert.True(IsDBNull(rows(1)("CSN_ETIME")))
        rows = New PortalUserBLL().GetAvailableDoctors("A", Date.Today.AddDays(1)).Rows.Cast(Of DataRow)
        Assert.Equal({"D1 Late", "D2 Early"}, rows.Select(Function(r) r("DOCODE") & " " & r("SESSIONNAME")))
    End Sub

    <Fact>
    Public Sub CriteriaValuesAreParametersJoinedByAnd()
        Dim crit As New Criteria
        crit.Add("Active", "=", "Y", "")
        crit.Add("MH_Code", "<>", "A", "")
        ' Empty join words give WHERE [Active] = @p0 AND [MH_Code] <> @p1, which leaves B, since C
        ' is inactive and A is excluded.
        Assert.Equal({"B"}, New MultiHospitalBLL().RetrieveAsDt(crit).Rows.Cast(Of DataRow).Select(Function(r) r("MH_Code")))
        crit.Clear()
        ' The quoted text is bound whole as @p0 and compared literally, so no SpCode matches.
        crit.Add("SpCode", "=", "x' OR 'x' = 'x", "")
        Assert.Equal(0, New SpecialityBLL().RetrieveAsDt(crit).Rows.Count)
    End Sub

    <Fact>
    Public Sub ConvertToDateLeavesTheDateOnTextThatDoesNotParse()
        Dim gen As New GenFunction, value = #1/2/2026#
        ' Text in yyyy-MM-dd form fails the exact dd/MM/yyyy parse, so value keeps 2 January 2026.
        gen.ConvertToDate("2026-12-31", value, "dd/MM/yyyy")
        Assert.Equal(#1/2/2026#, value)
        gen.ConvertToDate("31/12/2026", value, "dd/MM/yyyy")
        Assert.Equal(#12/31/2026#, value)
    End Sub
End Class
