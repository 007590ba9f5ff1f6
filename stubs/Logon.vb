' Stand-in for the product's sign-in page at /logon.aspx, which is not part of this project: it asks for no password
' and checks no role. It copies UserID, ScreenResolution and PassiveNode from the query string into the session and
' returns to ReturnUrl.
Public Class LogonStandIn
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim query As Specialized.NameValueCollection = context.Request.QueryString
        context.Session("UserID") = query("UserID")
        context.Session("ScreenResolution") = query("ScreenResolution")
        context.Session("PassiveNode") = CBool(If(query("PassiveNode"), "False"))
        context.Response.Redirect(query("ReturnUrl"))
    End Sub
End Class
