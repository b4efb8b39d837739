Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' The portal's sign-in: from the posted HoCode, Uname and Pwd it sets the session keys that
''' DoctorAvailabilityDetails.aspx reads, and goes on to that page.
''' </summary>
Public Class PP_PortalLogin
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim Session = context.Session
        Dim _form = context.Request.Form
        ' ValidateAndInsertUser looks the user up at the hospital in Session("HoCode"); a wrong user
        ' puts back the hospital of the last sign-in.
        Dim _HoCode As String = Session("HoCode")
        Session("HoCode") = _form("HoCode")
        Dim _portUserdto As PortalUserDto = New PortalUserBLL().ValidateAndInsertUser(_form("Uname"), _form("Pwd"))
        If _portUserdto.PunCode <> 0 Then
            Session("Uname") = _form("Uname")
            Session("Pwd") = _form("Pwd")
            Session.Add("PortalUserCode", _portUserdto.PunCode)
            Session.Add("PortalUserName", _portUserdto.UserName)
            Session.Add("PortalPatient", _portUserdto.PatientNo)
            Session.Add("PortalDispName", _portUserdto.DisplayName)
            Session("Balance") = _portUserdto.Balance
            context.Response.Redirect("DoctorAvailabilityDetails.aspx", False)
        Else
            Session("HoCode") = _HoCode
            context.Response.Write("Wrong user name or password.")
        End If
    End Sub

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property
End Class
