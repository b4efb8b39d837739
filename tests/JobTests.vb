Imports System.IO
Imports Cylaza.Mediware.CAS.Core

''' <summary>The jobs of shared/JOBS.md, one each, as a user runs them over HTTP.</summary>
Public Class JobTests
    ''' <summary>
    ''' Seed runs once per process (guarded by _seeded), so tests share its rows, and any test that
    ''' changes them restores them in Finally.
    ''' </summary>
    Public Sub New()
        Seed()
    End Sub

    <Fact>
    Public Sub SignInSetsTheSessionAndOpensThePage()
        ' amy stands only at B, so signing in at B selects B in cmbHospital and lists Cid, B's one
        ' doctor.
        Dim b = Browser.SignedIn("B", "amy")
        Assert.Equal("B", Selected(b.Html, "cmbHospital"))
        Assert.Equal({"Cid"}, Doctors(b.Html))
        ' A wrong sign-in keeps the hospital of the last right one.
        Assert.Contains("Wrong user name or password", b.Open("PortalLogin.ashx", New Dictionary(Of String, String) From {{"HoCode", "A"}, {"Uname", "amy"}, {"Pwd", "wrong"}}))
        ' The failed sign-in at A put the session hospital back to B, so the page still lists Cid.
        Assert.Equal({"Cid"}, Doctors(b.Open("DoctorAvailabilityDetails.aspx")))
    End Sub

    <Fact>
    Public Sub OpenSignedInListsTodaysDoctorsOfTheSessionHospital()
        Dim html = Browser.SignedIn("A").Html
        Assert.Contains("<option selected=""selected"" value=""A"">Alpha Hospital</option>", html)
        Assert.Contains("<option value=""B"">Beta Hospital</option>", html)
        ' C is seeded with Active 'N', so inactive hospitals stay out of the picker.
        Assert.DoesNotContain("Closed Hospital", html)
        Assert.Contains("<div id=""divHospital"" class=""option_box"">", html)
        ' The value 0 is the all-specialities entry, followed by the specialities in code order.
        Assert.Matches("value=""0"">--All Specialities--</option>\s*<option value=""CAR"">Cardiology</option>\s*<option value=""DER"">", html)
        Assert.Contains("value=""" & Date.Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture) & """", html)
        ' Old is inactive and Cid is at B, so only Ann and Bob remain, in name order.
        Assert.Equal({"Ann", "Bob"}, Doctors(html))
        ' The order follows the query: Ann's Morning (09:00) and Evening (17:00), then Bob's Noon.
        ' Evening's NULL end time prints nothing after the dash.
        Assert.Equal({"Morning: 09:00 AM - 12:00 PM", "Evening: 05:00 PM - ", "Noon: 12:00 PM - 02:00 PM"}, Sessions(html))
    End Sub

    <Fact>
    Public Sub AnotherSiteOpensThePageWithTheAccessKey()
        ' AID carries the SHA-256 hex of the key as EncriptPass makes it, and HC names the
        ' hospital shown.
        Dim aid = New ClassDbFunctions().EncriptPass("ACCESS_KEY_PLACEHOLDER")
        Dim b As New Browser
        Assert.Equal({"Cid"}, Doctors(b.Open("DoctorAvailabilityDetails.aspx?AID=" & aid & "&HC=B")))
        ' Appending x breaks the match, so the page answers Permission Denied and lists no
        ' doctors.
        Assert.StartsWith("Permission Denied", b.Open("DoctorAvailabilityDetails.aspx?AID=" & aid & "x&HC=B"))
        Assert.Empty(Doctors(b.Html))
        ' With the right key but an empty HC, no doctors are listed.
        Assert.Empty(Doctors(b.Open("DoctorAvailabilityDetails.aspx?AID=" & aid & "&HC=")))
    End Sub

    <Fact>
    Public Sub SpecialityFiltersTheDoctorsOfTheDateInTheBox()
        Dim b = Browser.SignedIn("A")
        ' PostBack names cmbSpeciality as the event target with the new value, and CAR leaves Ann
        ' alone.
        Assert.Equal({"Ann"}, Doctors(b.PostBack("cmbSpeciality", "cmbSpeciality", "CAR")))
        ' No seeded doctor has ENT, so the list is empty.
        Assert.Empty(Doctors(b.PostBack("cmbSpeciality", "cmbSpeciality", "ENT")))
        ' The filter reads the date in the box, so DER tomorrow gives Bob's Early session only.
        Assert.Equal({"Early: 08:00 AM - 09:00 AM"}, Sessions(b.PostBack("cmbSpeciality", "cmbSpeciality", "DER", "txtAvailability", Tomorrow)))
        ' The value 0 is all specialities, which gives both of A's doctors again.
        Assert.Equal({"Ann", "Bob"}, Doctors(b.PostBack("cmbSpeciality", "cmbSpeciality", "0")))
    End Sub

    <Fact>
    Public Sub HospitalChangeReloadsAndRevalidatesWhereDistributed()
        Dim b = Browser.SignedIn("A")
        b.PostBack("cmbSpeciality", "cmbSpeciality", "CAR")
        ' A is distributed: joe is validated again, and inserted for B.
        Assert.Equal({"Cid"}, Doctors(b.PostBack("cmbHospital", "cmbHospital", "B")))
        ' There is exactly one copy: FindUser found no joe at B, so ValidateAndInsertUser copied
        ' his A row with the same hash.
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM PORTAL_USER WHERE MH_CODE = 'B' AND PUN_USERNAME = 'joe'"))
        ' B is not: the list is reloaded alone.
        Assert.Equal({"Ann"}, Doctors(b.PostBack("cmbHospital", "cmbHospital", "A")))
        ' A user no longer valid leaves the list as it was.
        b = Browser.SignedIn("A")
        ' Every user's hash now differs from the hash of secret, so validating again at
        ' distributed A finds no user.
        Sql("UPDATE PORTAL_USER SET PUN_PASSWORD = 'changed'")
        Try
            Assert.Equal({"Ann", "Bob"}, Doctors(b.PostBack("cmbHospital", "cmbHospital", "B")))
            ' ... and the session keeps the hospital the user was validated for.
            Assert.Equal({"Ann", "Bob"}, Doctors(b.Open("DoctorAvailabilityDetails.aspx")))
        Finally
            ' This puts back the hash Seed wrote, since Seed will not run again and later tests
            ' sign in with secret.
            Sql("UPDATE PORTAL_USER SET PUN_PASSWORD = @p0", Secret)
        End Try
    End Sub

    <Fact>
    Public Sub PickedDateListsThatWeekdaysDoctorsInAPartialPostBack()
        Dim b = Browser.SignedIn("A")
        b.PostBack("cmbSpeciality", "cmbSpeciality", "DER")
        ' The ScriptManager1 value UpdatePanel1|btnshow and __ASYNCPOST true ask for an
        ' UpdatePanel partial response, the delta text rather than a full page.
        Dim delta = b.PostBack("btnshow", "txtAvailability", Tomorrow, "ScriptManager1", "UpdatePanel1|btnshow", "__ASYNCPOST", "true")
        Assert.Equal({"Early: 08:00 AM - 09:00 AM"}, Sessions(delta))
        ' RegisterStartupScript with addScriptTags true puts the script in the delta as
        ' ScriptContentNoTags, to run after the redraw.
        Assert.Contains("|scriptStartupBlock|ScriptContentNoTags|DrawPicker();SetDataTable();|", delta)
    End Sub

    <Fact>
    Public Sub AppointmentModeSetsTheLayout()
        Try
            Sql("UPDATE HOSPITAL_SETTINGS SET APPOINTMENT_MODE = 2")
            ' Mode 2 labels each session Consultation Time and adds a Break Time line from
            ' BREAK_FROM and BREAK_TO, which is blank around the dash when they are NULL.
            Assert.Equal({"Consultation Time: 09:00 AM - 12:00 PM", "Consultation Time: 05:00 PM - ", "Break Time: 10:30 AM - 10:45 AM", "Break Time:  - ",
                          "Consultation Time: 12:00 PM - 02:00 PM", "Break Time:  - "}, Sessions(Browser.SignedIn("A").Html))
            Sql("UPDATE HOSPITAL_SETTINGS SET APPOINTMENT_MODE = 3")
            ' Mode 3 matches no enum member, so no doctor cards are drawn.
            Assert.Empty(Doctors(Browser.SignedIn("A").Html))
        Finally
            ' This puts back the mode Seed inserted.
            Sql("UPDATE HOSPITAL_SETTINGS SET APPOINTMENT_MODE = 1")
        End Try
    End Sub

    <Fact>
    Public Sub ErrorsAreLoggedAndThePageStillRenders()
        ' Without a session hospital, FillHospital fails on selecting it.
        Assert.Contains("Alpha Hospital", New Browser().Open("DoctorAvailabilityDetails.aspx?job=8"))
        ' A fresh Browser has no session hospital. The page still renders, and the log line holds
        ' the method name and the request path.
        Assert.Contains(File.ReadAllLines(LogPath), Function(l) l.Contains("Method : FillHospital , Exception: ") AndAlso l.Contains("Exception Path : /PP/DoctorAvailabilityDetails.aspx?job=8"))
    End Sub
End Class
