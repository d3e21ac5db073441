' Stand-in for the hospital system's sign-in, which is outside this project. It answers ~/Login.aspx:
' given a user id (query string or its one-field form) it puts it into the session under the key that
' GenFunction.CheckSession reads and sends the user back to ReturnUrl. It checks no password.
Imports System.Web
Imports System.Web.SessionState

Public Class SignInStandIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim userId As String = context.Request("UserID")
        If String.IsNullOrEmpty(userId) Then
            context.Response.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body><form method=""post"">User ID <input name=""UserID"" /> <input type=""submit"" value=""Sign in"" /></form></body></html>")
        Else
            context.Session("UserID") = userId
            context.Response.Redirect(If(context.Request.QueryString("ReturnUrl"), "~/"))
        End If
    End Sub
End Class
