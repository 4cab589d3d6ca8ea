Imports System.Web
Imports System.Web.SessionState

' STAND-IN for the larger application's sign-in, which is not part of this page and is not rebuilt:
' /SignIn.ashx?UserCode=...&UserName=...&HoCode=...&ReturnUrl=... puts the three values into the Session,
' where that sign-in puts them, and redirects to ReturnUrl. It checks no password.
Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        For Each name In {"UserCode", "UserName", "HoCode"}
            context.Session(name) = context.Request.QueryString(name)
        Next
        context.Response.Redirect(context.Request.QueryString("ReturnUrl"))
    End Sub

End Class
