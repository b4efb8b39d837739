Namespace ASP
    ''' <summary>The compiled Global.asax of the site; the page's ApplicationInstance is one.</summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
