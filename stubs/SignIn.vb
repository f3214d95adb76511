' Stand-in for the larger program's sign-in: puts HoCode and UserCode from the query into the session and goes on
' to the Token Call screen, keeping CallFrom. No password is asked; it is not the real sign-in.
Public Class SignIn
    Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Session("HoCode") = context.Request("HoCode")
        context.Session("UserCode") = context.Request("UserCode")
        context.Response.Redirect("TV/TokenCall.aspx?CallFrom=" & HttpUtility.UrlEncode(context.Request("CallFrom")))
    End Sub
End Class
