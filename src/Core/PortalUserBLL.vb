Imports System.Web
Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    Public Class PortalUserBLL
        Private Const FindUser As String = "SELECT * FROM PORTAL_USER WHERE PUN_USERNAME = @p0 AND PUN_PASSWORD = @p1 AND MH_CODE = @p2"

        ''' <summary>The portal settings of a hospital (PSC_DISTRIBUTED).</summary>
        Public Function GetPortalSettings(ByVal hoCode As String) As DataTable
            Return DataAccess.GetDataTable("SELECT * FROM PORTAL_SETTINGS WHERE MH_CODE = @p0", hoCode)
        End Function

        ''' <summary>
        ''' One row per session of each active doctor of the hospital whose weekly schedule has the
        ''' date's weekday, ordered by doctor and start time.
        ''' </summary>
        Public Function GetAvailableDoctors(ByVal hoCode As String, ByVal day As Date) As DataTable
            Return DataAccess.GetDataTable("SELECT d.DOCODE, d.DOC_NAME, d.DOC_QUAL, d.SP_CODE, s.SpName AS SPC_DESC, c.SESSIONNAME, " &
                "c.CSN_STIME, c.CSN_ETIME, c.BREAK_FROM, c.BREAK_TO FROM DOCTOR d " &
                "JOIN SPECIALITY s ON s.SpCode = d.SP_CODE JOIN DOCTOR_SESSION c ON c.DOCODE = d.DOCODE " &
                "WHERE d.MH_CODE = @p0 AND d.ACTIVE = 'Y' AND c.WEEKDAY = @p1 ORDER BY d.DOC_NAME, d.DOCODE, c.CSN_STIME",
                hoCode, CInt(day.DayOfWeek))
        End Function

        ''' <summary>
        ''' The user of the session's hospital with this name and password. When there is none there
        ''' but the same name and password stand at another hospital, that user is inserted for the
        ''' session's hospital. Else a user with PunCode 0.
        ''' </summary>
        Public Function ValidateAndInsertUser(ByVal uname As String, ByVal pwd As String) As PortalUserDto
            Dim hoCode As String = HttpContext.Current.Session("HoCode")
            Dim encPwd = New ClassDbFunctions().EncriptPass(pwd)
            Dim dt = DataAccess.GetDataTable(FindUser, uname, encPwd, hoCode)
            If dt.Rows.Count = 0 Then
                DataAccess.GetDataTable("INSERT INTO PORTAL_USER (MH_CODE, PUN_USERNAME, PUN_PASSWORD, PUN_PATIENTNO, PUN_DISPNAME, PUN_BALANCE) " &
                    "SELECT @p2, PUN_USERNAME, PUN_PASSWORD, PUN_PATIENTNO, PUN_DISPNAME, PUN_BALANCE FROM PORTAL_USER " &
                    "WHERE PUN_USERNAME = @p0 AND PUN_PASSWORD = @p1 LIMIT 1", uname, encPwd, hoCode)
                dt = DataAccess.GetDataTable(FindUser, uname, encPwd, hoCode)
            End If
            Dim user As New PortalUserDto
            If dt.Rows.Count > 0 Then
                Dim r = dt.Rows(0)
                user.PunCode = r("PUN_CODE")
                user.UserName = r("PUN_USERNAME")
                user.PatientNo = r("PUN_PATIENTNO").ToString()
                user.DisplayName = r("PUN_DISPNAME").ToString()
                user.Balance = r("PUN_BALANCE")
            End If
            Return user
        End Function
    End Class
End Namespace
