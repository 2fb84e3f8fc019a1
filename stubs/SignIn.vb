' Stand-in for the bank's sign-in service, which is not rebuilt here: an HTTP handler, mapped to
' SignIn.ashx in web.config, that signs in ?userId=…&parentLoginId=… as the service would and
' redirects to the Ledger page. It checks no password.
Public Class SignInHandler
    Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim userId As Integer = CInt(context.Request("userId"))
        Dim parentLoginId As Integer = Val(context.Request("parentLoginId"))
        Pelravia.Bank.SessionHelper.User = New Pelravia.Bank.HelpDeskUser With {.UserId = userId}
        context.Session("ParentLoginId") = parentLoginId
        context.Session("HelpDesk_AccountList") = New MelleLio.WsHelpDesk.Proxy.AuthenticationClient().GetHdAccountsAndMenus(userId, parentLoginId)
        context.Response.Redirect("ShortLedger.aspx")
    End Sub

End Class
