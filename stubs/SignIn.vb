' Stand-in for the larger program's sign-in, which is not rebuilt here: it checks no password, puts
' into the session the values that the dialog reads that the query string gives, and opens the
' dialog. Registered in web.config at /signin.ashx.
Public Class SignInHandler
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        For Each name In {"UserID", "PageTitle", "DialogTitle", "DialogLogoFileName"}
            context.Session(name) = context.Request.QueryString(name)
        Next
        context.Response.Redirect("/logins/createsecurid.aspx")
    End Sub

End Class
