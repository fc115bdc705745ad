Namespace Cylaza.Mediware.CAS.Domain
    Public Class GenFunction
        ''' <summary>
        ''' Sends a request whose session holds no hospital code to the sign-in, which comes back to
        ''' this page, and ends the request.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("HoCode") Is Nothing Then
                context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        ''' <summary>Appends a dated line to ErrorLog.txt in the folder of the LogFolder setting.</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal s1 As String, ByVal s2 As String)
            Dim folder As String = HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFolder"))
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"), String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} | {2} | {3} | {4}", Date.Now, message, ex, s1, s2).Replace(Environment.NewLine, " ") & Environment.NewLine)
        End Sub

        ''' <summary>
        ''' Runs the script in the browser after this postback, an async one included. Without
        ''' scriptTagsIncluded the script is plain code that gets its script tags here.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal scriptTagsIncluded As Boolean)
            ScriptManager.RegisterStartupScript(page, page.GetType(), "RunScript", script, Not scriptTagsIncluded)
        End Sub
    End Class
End Namespace
