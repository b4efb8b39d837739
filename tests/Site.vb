Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports Cylaza.Mediware.CAS.Core

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The site that ./run.sh test started (SITE_URL) on a fresh database (DB_PATH, log file LOG_PATH),
''' with the rows the tests share, and what a user sees on the page.
''' </summary>
Public Module Site
    Public ReadOnly DbPath As String = Environment.GetEnvironmentVariable("DB_PATH")
    Public ReadOnly LogPath As String = Environment.GetEnvironmentVariable("LOG_PATH")
    Public ReadOnly Tomorrow As String = Date.Today.AddDays(1).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
    Public ReadOnly Secret As String = New ClassDbFunctions().EncriptPass("secret")
    Private _seeded As Boolean

    Public Function Sql(ByVal text As String, ByVal ParamArray values() As Object) As Object
        Using con As New SqliteConnection("Data Source=" & DbPath)
            con.Open()
            Dim cmd As New SqliteCommand(text, con)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Hospitals A and B (C closed); at A, Ann (cardiology) with two sessions today and one
    ''' tomorrow, Bob (dermatology) with one each day and Old (inactive); at B, Cid (cardiology).
    ''' A is distributed, B not; the user joe stands at A, amy at B. Session-based appointments.
    ''' </summary>
    Public Sub Seed()
        If _seeded Then Return
        _seeded = True
        AppDomain.CurrentDomain.SetData("DataDirectory", Path.GetDirectoryName(DbPath))
        Sql("INSERT INTO HOSPITAL VALUES ('H', 'Group');
            INSERT INTO MULTI_HOSPITAL VALUES ('A', 'Alpha Hospital', 'Y'), ('B', 'Beta Hospital', 'Y'), ('C', 'Closed Hospital', 'N');
            INSERT INTO SPECIALITY VALUES ('CAR', 'Cardiology', 'Y'), ('DER', 'Dermatology', 'Y'), ('ENT', 'ENT', 'Y');
            INSERT INTO DOCTOR VALUES ('D1', 'A', 'Ann', 'MD', 'CAR', 'Y'), ('D2', 'A', 'Bob', 'MBBS', 'DER', 'Y'),
                ('D3', 'B', 'Cid', 'MS', 'CAR', 'Y'), ('D4', 'A', 'Old', 'MD', 'CAR', 'N');
            INSERT INTO DOCTOR_SESSION VALUES ('D1', @p0, 'Morning', '09:00', '12:00', '10:30', '10:45'),
                ('D1', @p0, 'Evening', '17:00', NULL, NULL, NULL), ('D2', @p0, 'Noon', '12:00', '14:00', NULL, NULL),
                ('D3', @p0, 'Beta', '07:00', '08:00', NULL, NULL), ('D4', @p0, 'Gone', '07:00', '08:00', NULL, NULL),
                ('D1', @p1, 'Late', '15:00', '16:00', NULL, NULL), ('D2', @p1, 'Early', '08:00', '09:00', NULL, NULL);
            INSERT INTO HOSPITAL_SETTINGS VALUES (1);
            INSERT INTO PORTAL_SETTINGS VALUES ('A', 'Y'), ('B', 'N');
            INSERT INTO PORTAL_USER (MH_CODE, PUN_USERNAME, PUN_PASSWORD, PUN_PATIENTNO, PUN_DISPNAME) VALUES ('A', 'joe', @p2, 'P1', 'Joe'), ('B', 'amy', @p2, 'P2', 'Amy');",
            CInt(Date.Today.DayOfWeek), CInt(Date.Today.AddDays(1).DayOfWeek), Secret)
    End Sub

    Public Function Doctors(ByVal html As String) As String()
        Return Regex.Matches(html, "Dr\.\s*(.*?)</div>").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    ''' <summary>Each session line of the cards, as "name: from - to".</summary>
    Public Function Sessions(ByVal html As String) As String()
        Return Regex.Matches(html, "<span class='CName'>(.*?)</span> <span class='CTimes'>(.*?)</span>").Cast(Of Match) _
            .Select(Function(m) m.Groups(1).Value.Trim() & ": " & m.Groups(2).Value).ToArray()
    End Function

    Public Function Selected(ByVal html As String, ByVal combo As String) As String
        Return Regex.Match(html, "name=""" & combo & """.*?selected=""selected"" value=""([^""]*)""", RegexOptions.Singleline).Groups(1).Value
    End Function
End Module

''' <summary>A browser with its own session on the site.</summary>
Public Class Browser
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    Public Html As String

    Public Function Open(ByVal page As String, Optional ByVal form As Dictionary(Of String, String) = Nothing) As String
        Dim url = Environment.GetEnvironmentVariable("SITE_URL") & "/PP/" & page
        Dim response = If(form Is Nothing, _client.GetAsync(url), _client.PostAsync(url, New FormUrlEncodedContent(form))).Result
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Public Shared Function SignedIn(ByVal hoCode As String, Optional ByVal uname As String = "joe", Optional ByVal pwd As String = "secret") As Browser
        Dim b As New Browser
        b.Open("PortalLogin.ashx", New Dictionary(Of String, String) From {{"HoCode", hoCode}, {"Uname", uname}, {"Pwd", pwd}})
        Return b
    End Function

    ''' <summary>Posts the page's form back for the target, with its hidden fields and the controls' values, then the changes (name, value, ...).</summary>
    Public Function PostBack(ByVal target As String, ByVal ParamArray changes() As String) As String
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input type=""hidden"" name=""(\w+)"" id=""\w+"" value=""([^""]*)""")
            form(m.Groups(1).Value) = m.Groups(2).Value
        Next
        form("txtAvailability") = Regex.Match(Html, "id=""txtAvailability""[^>]*value=""([^""]*)""").Groups(1).Value
        form("cmbSpeciality") = Selected(Html, "cmbSpeciality")
        form("cmbHospital") = Selected(Html, "cmbHospital")
        form("__EVENTTARGET") = target
        For i = 0 To changes.Length - 1 Step 2
            form(changes(i)) = changes(i + 1)
        Next
        Return Open("DoctorAvailabilityDetails.aspx", form)
    End Function
End Class
