' Shows which doctors are available at a chosen hospital on a chosen date, with one row per doctor
' listing their session times, or their consultation and break times. On first load the page fills
' the hospital and speciality lists, sets the date box to today and binds the availability for the
' hospital given in the query string or selected in the list. Later postbacks from the hospital
' list, the speciality list or the show button query again and filter by speciality before passing
' the table to FillRepeater, which picks one of two repeaters from the hospital appointment mode.
' The steps share the session hospital code, a ViewState flag set by LoadSettings and the selected
' list values.
Imports System.Web.UI.WebControls

Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Web
Imports System.Web.SessionState

Public Class PP_DoctorAvailabilityDetails
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Fields for the controls declared in the page markup; WithEvents lets the Handles clauses
    ''' below attach to their events.
    ''' </summary>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents txtAvailability As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents cmbSpeciality As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents cmbHospital As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents divHospital As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents rptAvailability As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents rptDocTimeAvailable As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents btnshow As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Shared helper for date parsing and formatting, client script registration and error logging,
    ''' used by every method here.
    ''' </summary>
    Dim _genFun As New GenFunction
    ''' <summary>
    ''' Holds the availability table built on first load before it is handed to FillRepeater.
    ''' </summary>
    Dim DtData As New DataTable

    ''' <summary>
    ''' Typed access to the request's profile object, cast from the untyped Context property.
    ''' </summary>
    Protected Shadows ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    ''' <summary>
    ''' Typed access to the running application object, cast to the site's global application class.
    ''' </summary>
    Protected Shadows ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

    ''' <summary>
    ''' First load builds everything in order: LoadSettings (before the lists are bound), then the
    ''' hospital and speciality lists, then today's date, then the availability query and binding.
    ''' Postbacks skip all of this and leave rebinding to the event handlers.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If Not IsPostBack Then


                LoadSettings()
                FillHospital()
                FillSpeciality()
                ' The date box is set to today in dd/MM/yyyy, then parsed back with the same
                ' format to get the Date used for the query.
                Me.txtAvailability.Value = _genFun.GetDateString(Date.Now, "dd/MM/yyyy")
                Dim _ADate As Date
                _genFun.ConvertToDate(Me.txtAvailability.Value, _ADate, "dd/MM/yyyy")
                ' An AID value in the query string switches to query-string access. Without it,
                ' the hospital comes from the list, which FillHospital has just set from
                ' Session("HoCode").
                If Not IsNothing(Request("AID")) Then
                    ' AID must equal EncriptPass applied to a fixed string. A match with a
                    ' non-blank HC loads that hospital's doctors. A match with a blank HC leaves
                    ' DtData empty. A mismatch writes the denial text and still binds the empty
                    ' table.
                    If Trim(Request("AID")) = New ClassDbFunctions().EncriptPass("ACCESS_KEY_PLACEHOLDER") Then
                        If Not IsNothing(Request("HC")) AndAlso Len(Request("HC").Trim()) > 0 Then
                            DtData = New PortalUserBLL().GetAvailableDoctors(Request("HC").ToString(), _ADate)

                        End If
                    Else
                        Response.Write("Permission Denied")
                    End If
                Else
                    DtData = New PortalUserBLL().GetAvailableDoctors(cmbHospital.SelectedValue.ToString(), _ADate)
                End If


                FillRepeater(DtData)

            Else
                ' On every postback, asks the client to run DrawPicker and SetDataTable again.
                _genFun.RunScript(Me, "DrawPicker();SetDataTable();", False)

            End If

        Catch ex As Exception
            ' Each catch in this page logs the method name, message and raw URL, then swallows the
            ' exception, so the page renders with whatever was bound before the failure.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try
    End Sub
    ''' <summary>
    ''' Chooses which hospital's portal settings to read and stores its PSC_DISTRIBUTED value in
    ''' ViewState. cmbHospital_SelectedIndexChanged reads that value later to decide whether to
    ''' switch the session user.
    ''' </summary>
    Sub LoadSettings()
        Try

            Dim _HoCode As String = ""
            ' On first load this runs before FillHospital binds the list, so unless the markup
            ' supplies items, the session code is used.
            If cmbHospital.Items.Count > 0 Then
                ' Requires Session("HoCode"). If it is missing, the Equals call raises, the catch
                ' logs it and the ViewState flag stays unset. A list selection that differs from
                ' the session wins.
                If Not Session("HoCode").Equals(cmbHospital.SelectedValue) Then
                    _HoCode = cmbHospital.SelectedValue
                Else
                    _HoCode = Session("HoCode")
                End If
            Else
                _HoCode = Session("HoCode")
            End If
            Dim _DtParam = New PortalUserBLL().GetPortalSettings(_HoCode)

            If Not IsNothing(_DtParam) AndAlso _DtParam.Rows.Count > 0 Then
                ' Select with no filter returns every row; only the first row's setting is kept.
                Dim _dr = _DtParam.Select
                Me.ViewState("_DistributedDB") = _dr(0)("PSC_DISTRIBUTED")

            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try
    End Sub
    ''' <summary>
    ''' Binds the hospital list to active multi-hospital rows (name shown, MH_Code as value) and
    ''' selects the session hospital.
    ''' </summary>
    Private Sub FillHospital()

        Try


            Dim _HospBll As New HospitalBLL
            Dim _MultiHospBll As New MultiHospitalBLL
            Dim _ClassCrit As New Criteria
            Dim _HospDto As HospitalDto = New HospitalDto
            _HospDto = _HospBll.Retrieve(_ClassCrit).ElementAtOrDefault(0)
            _ClassCrit.Add("Active", "=", "Y", "")

            cmbHospital.DataSource = _MultiHospBll.RetrieveAsDt(_ClassCrit)
            cmbHospital.DataTextField = "MultiHospitalName"
            cmbHospital.DataValueField = "MH_Code"
            cmbHospital.DataBind()
            ' Setting SelectedValue to a code that is not in the list raises, and the catch logs
            ' it.
            cmbHospital.SelectedValue = Session("HoCode").ToString

            ' With exactly one active hospital the chooser container is hidden. Any other count
            ' shows it again by removing the inline display style.
            If _MultiHospBll.RetrieveAsDt(_ClassCrit).Rows.Count = 1 Then
                divHospital.Style.Add("display", "none")
            Else
                divHospital.Style.Remove("display")
            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try


    End Sub
    ''' <summary>
    ''' Binds the speciality list to active specialities, with SpCode as the value.
    ''' </summary>
    Private Sub FillSpeciality()

        Try

            Dim _SpecBll As New SpecialityBLL
            Dim _ClassCrit As New Criteria
            _ClassCrit.Clear()
            _ClassCrit.Add("Active", "=", "Y", "")
            cmbSpeciality.DataSource = _SpecBll.RetrieveAsDt(_ClassCrit)
            cmbSpeciality.DataTextField = "SpName"
            cmbSpeciality.DataValueField = "SpCode"
            cmbSpeciality.DataBind()

            ' The added first item with value 0 means "no filter". Each handler filters by
            ' speciality only when SelectedIndex is above 0.
            cmbSpeciality.Items.Insert(0, New ListItem("--All Specialities--", 0))
            cmbSpeciality.SelectedIndex = 0


        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try


    End Sub
    ''' <summary>
    ''' Turns the raw availability rows, several per doctor, into one row per doctor, with the times
    ''' rendered as HTML spans. The hospital appointment mode picks the target. In session-based
    ''' mode it fills a Session column and binds rptAvailability. In time-scheduling mode it fills a
    ''' Cosultation column and binds rptDocTimeAvailable. In any other mode nothing is bound. An
    ''' empty input binds an empty table.
    ''' </summary>
    Public Sub FillRepeater(_Dt As DataTable)
        Try

            Dim _sett = New HospitalSettingsDto
            _sett = New SettingsBLL().GetHospitalSettings()
            If _sett.AppointmentMode = HospitalSettingsDto.AppointmentModes.SessionBasedAppoint Then
                Dim _IDt As New DataTable
                With _IDt
                    .Columns.Add("DOC_NAME")
                    .Columns.Add("DOC_QUAL")
                    .Columns.Add("SPC_DESC")
                    .Columns.Add("Session")

                End With
                If _Dt.Rows.Count > 0 Then
                    Dim _ises As New DataView(_Dt)
                    ' ToTable with True keeps distinct combinations of the four columns. If one
                    ' DOCODE appears with two different SPC_DESC values, it yields two output
                    ' rows, and each row lists all of that doctor's sessions.
                    Dim _Idt1 = _ises.ToTable(True, "DOC_NAME", "DOC_QUAL", "SPC_DESC", "DOCODE")
                    Dim _Session As String
                    Dim _ClDrs() As DataRow
                    Dim _dr As DataRow
                    For Each dr As DataRow In _Idt1.Rows
                        _Session = ""
                        ' Collects every source row for this doctor code; each row contributes one
                        ' line of times.
                        _ClDrs = _Dt.Select("[DOCODE]='" & dr("DOCODE").ToString().Trim & "'")
                        _dr = _IDt.NewRow
                        If _ClDrs.Count > 0 Then
                            For Each dtRows As DataRow In _ClDrs
                                ' Example: rows Morning 09:00 to 12:00 and Evening 17:00 to 19:00
                                ' give two span pairs, "Morning 09:00 AM - 12:00 PM" and "Evening
                                ' 05:00 PM - 07:00 PM", each ending in a line break. A null time
                                ' leaves that side of the dash blank.
                                _Session = _Session & "<span class='CName'>" & dtRows("SESSIONNAME") & "</span> <span class='CTimes'>" & (If(Not IsDBNull(dtRows("CSN_STIME")), New GenFunction().GetDateString(dtRows("CSN_STIME"), "hh:mm tt"), "")) & " - " & (If(Not IsDBNull(dtRows("CSN_ETIME")), New GenFunction().GetDateString(dtRows("CSN_ETIME"), "hh:mm tt"), "")) & "</span> <br/>"

                            Next
                        End If

                        Dim _TrimChars() As Char = {","}
                        _dr("DOC_NAME") = dr("DOC_NAME")
                        _dr("DOC_QUAL") = dr("DOC_QUAL")
                        _dr("SPC_DESC") = dr("SPC_DESC")
                        _dr("Session") = _Session.TrimEnd(_TrimChars)

                        _IDt.Rows.Add(_dr)
                    Next
                End If

                rptAvailability.DataSource = _IDt
                rptAvailability.DataBind()
                rptAvailability.Visible = True
            ElseIf _sett.AppointmentMode = HospitalSettingsDto.AppointmentModes.TimeSchedulingAppoint Then
                Dim _IDt As New DataTable
                With _IDt
                    .Columns.Add("DOC_NAME")
                    .Columns.Add("DOC_QUAL")
                    .Columns.Add("SPC_DESC")
                    .Columns.Add("Cosultation")
                End With
                If _Dt.Rows.Count > 0 Then
                    Dim _ises As New DataView(_Dt)
                    Dim _Idt1 = _ises.ToTable(True, "DOC_NAME", "DOC_QUAL", "SPC_DESC", "DOCODE")
                    Dim _Session As String
                    Dim _ClDrs() As DataRow
                    Dim _dr As DataRow
                    For Each dr As DataRow In _Idt1.Rows
                        _Session = ""
                        _ClDrs = _Dt.Select("[DOCODE]='" & dr("DOCODE").ToString().Trim & "'")
                        _dr = _IDt.NewRow
                        If _ClDrs.Count > 0 Then
                            ' All consultation lines are written first, then all break lines in a
                            ' second pass over the same rows. Two rows therefore give two
                            ' consultation lines followed by two break lines, not alternating
                            ' pairs.
                            For Each dtRows As DataRow In _ClDrs

                                _Session += "<span class='CName'>" & " Consultation Time " & "</span> <span class='CTimes'>" & (If(Not IsDBNull(dtRows("CSN_STIME")), New GenFunction().GetDateString(dtRows("CSN_STIME"), "hh:mm tt"), "")) & " - " & (If(Not IsDBNull(dtRows("CSN_ETIME")), New GenFunction().GetDateString(dtRows("CSN_ETIME"), "hh:mm tt"), "")) & "</span> <br/>"
                            Next
                            For Each dtRows As DataRow In _ClDrs
                                _Session += "<span class='CName'>Break Time" & "</span> <span class='CTimes'>" & (If(Not IsDBNull(dtRows("BREAK_FROM")), New GenFunction().GetDateString(dtRows("BREAK_FROM"), "hh:mm tt"), "")) & " - " & (If(Not IsDBNull(dtRows("BREAK_TO")), New GenFunction().GetDateString(dtRows("BREAK_TO"), "hh:mm tt"), "")) & "</span> <br/>"
                            Next

                        End If

                        Dim _TrimChars() As Char = {","}
                        _dr("DOC_NAME") = dr("DOC_NAME")
                        _dr("DOC_QUAL") = dr("DOC_QUAL")
                        _dr("SPC_DESC") = dr("SPC_DESC")
                        _dr("Cosultation") = _Session.TrimEnd(_TrimChars)

                        _IDt.Rows.Add(_dr)
                    Next
                End If
                rptDocTimeAvailable.DataSource = _IDt
                rptDocTimeAvailable.DataBind()
                rptDocTimeAvailable.Visible = True
            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try
    End Sub
    ''' <summary>
    ''' Requeries the selected hospital for the date in the box, then narrows the rows to the chosen
    ''' speciality before rebinding.
    ''' </summary>
    Protected Sub cmbSpeciality_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSpeciality.SelectedIndexChanged
        Try
            Dim _datechange As Date
            _genFun.ConvertToDate(Me.txtAvailability.Value, _datechange, "dd/MM/yyyy")
            Dim _dt As DataTable

            _dt = New PortalUserBLL().GetAvailableDoctors(cmbHospital.SelectedValue.ToString(), _datechange)
            Dim _filterString As String = ""
            If cmbSpeciality.SelectedIndex > 0 Then
                ' The filter compares SP_CODE with the selected list value as text inside quotes
                ' in a DataTable.Select expression.
                _filterString &= " [SP_CODE]='" & cmbSpeciality.SelectedValue & "' "
            Else
                _filterString = ""
            End If
            If _filterString.Trim.Length > 0 Then
                Dim _drs() = _dt.Select(_filterString, "")
                ' CopyToDataTable raises on an empty row set, so a filter with no matches binds a
                ' new empty table instead.
                If _drs.Count > 0 Then
                    FillRepeater(_drs.CopyToDataTable())
                Else
                    FillRepeater(New DataTable)
                End If
            Else
                FillRepeater(_dt)
            End If


        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try

    End Sub
    ''' <summary>
    ''' Rebinds availability for a newly selected hospital. When the current settings mark the
    ''' database as distributed ("Y"), it first switches the session to that hospital and validates
    ''' the user again there. When the flag is anything else, or was never set, it only requeries.
    ''' </summary>
    Protected Sub cmbHospital_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbHospital.SelectedIndexChanged
        Try
            Dim _datechange As Date
            _genFun.ConvertToDate(Me.txtAvailability.Value, _datechange, "dd/MM/yyyy")

            If Not IsNothing(Me.ViewState("_DistributedDB")) Then
                If Me.ViewState("_DistributedDB") = "Y" Then
                    Dim _HoCode As String = ""
                    ' The previous session hospital code is kept so it can be restored if
                    ' validation at the new hospital fails.
                    _HoCode = Session("HoCode")
                    Session("HoCode") = cmbHospital.SelectedValue
                    ' Validates the username and password held in session against the newly
                    ' selected hospital, whose code is now in Session("HoCode").
                    Dim _portUserdto As PortalUserDto = New PortalUserBLL().ValidateAndInsertUser(Session("Uname").ToString().Trim, Session("Pwd").ToString.Trim)
                    ' A PunCode of 0 leaves the session user keys and the list unchanged, and
                    ' Session("HoCode") goes back to the hospital the user was validated for.
                    If _portUserdto.PunCode <> 0 Then
                        ' Session.Add replaces any value already stored under the same key, so
                        ' these lines refresh the user details for the new hospital.
                        Session.Add("PortalUserCode", _portUserdto.PunCode)
                        Session.Add("PortalUserCode", _portUserdto.PunCode)
                        Session.Add("PortalUserName", _portUserdto.UserName)
                        Session.Add("PortalPatient", _portUserdto.PatientNo)
                        Session.Add("PortalDispName", _portUserdto.DisplayName)
                        Session("Balance") = _portUserdto.Balance
                        ' The session code now equals the list selection, so LoadSettings reads
                        ' the new hospital's settings and refreshes the distributed flag for the
                        ' next change.
                        LoadSettings()

                        Dim _dt = New PortalUserBLL().GetAvailableDoctors(cmbHospital.SelectedValue.ToString(), _datechange)
                        Dim _filterString As String = ""
                        If cmbSpeciality.SelectedIndex > 0 Then
                            _filterString &= " [SP_CODE]='" & cmbSpeciality.SelectedValue & "' "
                        Else
                            _filterString = ""
                        End If
                        If _filterString.Trim.Length > 0 Then
                            Dim _drs() = _dt.Select(_filterString, "")
                            If _drs.Count > 0 Then
                                FillRepeater(_drs.CopyToDataTable())
                            Else
                                FillRepeater(New DataTable)
                            End If
                        Else
                            FillRepeater(_dt)
                        End If

                    Else
                        Session("HoCode") = _HoCode
                    End If

                Else
                    ' A flag other than "Y" means no session switch is needed; this branch just
                    ' requeries and filters as the speciality handler does.
                    Dim _dt = New PortalUserBLL().GetAvailableDoctors(cmbHospital.SelectedValue.ToString(), _datechange)

                    Dim _filterString As String = ""
                    If cmbSpeciality.SelectedIndex > 0 Then
                        _filterString &= " [SP_CODE]='" & cmbSpeciality.SelectedValue & "' "
                    Else
                        _filterString = ""
                    End If
                    If _filterString.Trim.Length > 0 Then
                        Dim _drs() = _dt.Select(_filterString, "")
                        If _drs.Count > 0 Then
                            FillRepeater(_drs.CopyToDataTable())
                        Else
                            FillRepeater(New DataTable)
                        End If
                    Else
                        FillRepeater(_dt)
                    End If

                End If
            Else
                ' With no flag in ViewState (no settings row, or LoadSettings failed), the list
                ' selection is queried directly.
                Dim _dt = New PortalUserBLL().GetAvailableDoctors(cmbHospital.SelectedValue.ToString(), _datechange)

                Dim _filterString As String = ""
                If cmbSpeciality.SelectedIndex > 0 Then
                    _filterString &= " [SP_CODE]='" & cmbSpeciality.SelectedValue & "' "
                Else
                    _filterString = ""
                End If
                If _filterString.Trim.Length > 0 Then
                    Dim _drs() = _dt.Select(_filterString, "")
                    If _drs.Count > 0 Then
                        FillRepeater(_drs.CopyToDataTable())
                    Else
                        FillRepeater(New DataTable)
                    End If
                Else
                    FillRepeater(_dt)
                End If

            End If



        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try

    End Sub

    ''' <summary>
    ''' Applies the date typed in the box to the current hospital and speciality. Unlike the other
    ''' handlers it has no Try block, so an exception here reaches the page's normal error handling
    ''' instead of the log.
    ''' </summary>
    Protected Sub btnshow_ServerClick(sender As Object, e As EventArgs) Handles btnshow.ServerClick
        Dim _datechange As Date
        _genFun.ConvertToDate(Me.txtAvailability.Value, _datechange, "dd/MM/yyyy")
        Dim _dt = New PortalUserBLL().GetAvailableDoctors(cmbHospital.SelectedValue.ToString(), _datechange)
        Dim _filterString As String = ""
        If cmbSpeciality.SelectedIndex > 0 Then
            _filterString &= " [SP_CODE]='" & cmbSpeciality.SelectedValue & "' "
        Else
            _filterString = ""
        End If
        If _filterString.Trim.Length > 0 Then
            Dim _drs() = _dt.Select(_filterString, "")
            If _drs.Count > 0 Then
                FillRepeater(_drs.CopyToDataTable())
            Else
                FillRepeater(New DataTable)
            End If
        Else
            FillRepeater(_dt)
        End If
    End Sub
End Class
