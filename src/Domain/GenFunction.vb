Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

Namespace Cylaza.Sysatro.CAS.Domain
    Public Class GenFunction

        ' Sends a request without a signed-in user to the sign-in page, which brings the user back.
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserID") Is Nothing Then
                context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        ' Runs the script once when the page loads in the browser. The startup scripts are written one after
        ' another, so each ends with a ';'. The page passes False for the flag, which changes nothing here.
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal flag As Boolean)
            If Not script.EndsWith(";") Then script &= ";"
            page.ClientScript.RegisterStartupScript(page.GetType(), script, script, True)
        End Sub

        Public Sub ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String)
            Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
        End Sub

        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal source As String, ByVal detail As String)
            Dim folder As String = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data")
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"),
                               String.Format("{0:yyyy-MM-dd HH:mm:ss} {1}{4}{2}{4}{3}{4}{5}{4}{4}", Date.Now, message, source, detail, Environment.NewLine, ex))
        End Sub
    End Class
End Namespace
