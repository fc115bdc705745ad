' Stand-in for the hospital system's sign-in, which this project does not rebuild. It checks no
' password: it stores the hospital code it is given as Session("HoCode") and sends the browser
' back to ReturnUrl. Mapped at ~/Login.aspx in src/Web.config.
Public Class SignIn
    Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim hoCode As String = context.Request("HoCode")
        Dim returnUrl As String = context.Request("ReturnUrl")
        If String.IsNullOrEmpty(hoCode) Then
            context.Response.ContentType = "text/html"
            context.Response.Write("<html><body><form method=""post"">Hospital code <input name=""HoCode"" />" &
                "<input type=""hidden"" name=""ReturnUrl"" value=""" & HttpUtility.HtmlAttributeEncode(returnUrl) & """ />" &
                "<input type=""submit"" value=""Sign in"" /></form></body></html>")
            Return
        End If
        context.Session("HoCode") = hoCode
        context.Response.Redirect(If(String.IsNullOrEmpty(returnUrl), "~/", returnUrl), False)
    End Sub
End Class
