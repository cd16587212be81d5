' STAND-IN: the hospital record's sign-in page, which is not part of this project.
' It asks for a user code, a user name and a hospital code, checks nothing, puts them into the session
' and returns to the page that sent the user here (ReturnUrl).
Public Class SignInPage
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        If context.Request.HttpMethod = "POST" Then
            context.Session("UserCode") = context.Request.Form("UserCode")
            context.Session("UserName") = context.Request.Form("UserName")
            context.Session("HoCode") = context.Request.Form("HoCode")
            context.Response.Redirect(context.Request.QueryString("ReturnUrl"))
        Else
            context.Response.Write("<!DOCTYPE html><html><head><title>Sign in (stand-in)</title></head><body><form method=""post"">" &
                "<p><label>User code <input name=""UserCode"" /></label></p><p><label>User name <input name=""UserName"" /></label></p>" &
                "<p><label>Hospital code <input name=""HoCode"" /></label></p><p><input type=""submit"" value=""Sign in"" /></p></form></body></html>")
        End If
    End Sub
End Class
