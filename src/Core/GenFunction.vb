Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Web.Hosting
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core
    Public Class GenFunction
        ''' <summary>A date, or a time as the database returns it, in the invariant culture.</summary>
        Public Function GetDateString(ByVal value As Object, ByVal format As String) As String
            Return CDate(value).ToString(format, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Parses the text exactly; the date is left as it was when the text does not parse.</summary>
        Public Sub ConvertToDate(ByVal text As String, ByRef value As Date, ByVal format As String)
            Dim parsed As Date
            If Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then value = parsed
        End Sub

        ''' <summary>
        ''' Runs the script in the browser once the page, or the part an UpdatePanel redraws, is loaded.
        ''' hasScriptTags tells that the script brings its own script element.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal hasScriptTags As Boolean)
            ScriptManager.RegisterStartupScript(page, page.GetType(), "RunScript", script, Not hasScriptTags)
        End Sub

        ''' <summary>Appends a dated line to the log file named by the LogFile setting of web.config.</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userName As String, ByVal formName As String)
            Dim line = String.Join(" ", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"), message, userName, formName, ex.ToString().Replace(Environment.NewLine, " "))
            File.AppendAllText(HostingEnvironment.MapPath(ConfigurationManager.AppSettings("LogFile")), line & Environment.NewLine)
        End Sub
    End Class
End Namespace
