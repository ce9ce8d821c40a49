' Stand-in for the bank's sign-in, which is not rebuilt here. /SignIn.aspx?UserId=N puts that user
' of the help-desk data into SessionHelper.User and opens ProfileSelection.aspx.
Imports System.Data
Imports System.Web
Imports System.Web.SessionState

Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim userId As Integer
        Dim users() As DataRow = {}
        If Integer.TryParse(context.Request.QueryString("UserId"), userId) Then
            users = TrustBank.WsHelpDesk.Proxy.HelpDeskData.Load().Tables("User").Select("UserId = '" & userId & "'")
        End If
        If users.Length = 0 Then
            context.Response.StatusCode = 403
            context.Response.ContentType = "text/plain"
            context.Response.Write("Unknown user.")
            Return
        End If
        Pelravia.Bank.SessionHelper.User = New Pelravia.Bank.SessionUser With {.UserId = userId, .OrgElementId = users(0)("OrgElementId")}
        context.Response.Redirect("ProfileSelection.aspx", False)
    End Sub
End Class
