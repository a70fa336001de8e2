Namespace Passwordstate

    Public Class Common

        ' Sends a visitor whose session has expired (a session cookie, but a new session) to the sign-in page
        Public Shared Sub QuerySessionStatus(ByVal Path As String)
            Dim Context As HttpContext = HttpContext.Current
            If Context.Session.IsNewSession And Context.Request.Cookies("ASP.NET_SessionId") IsNot Nothing Then
                Context.Response.Redirect("~/login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(Path), True)
            End If
        End Sub

        Public Shared Function ReturnCSSStyling() As String
            Return "<link href=""" & VirtualPathUtility.ToAbsolute("~/styles.css") & """ rel=""stylesheet"" type=""text/css"" />"
        End Function

    End Class

End Namespace
