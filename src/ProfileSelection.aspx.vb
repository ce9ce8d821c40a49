' Lets a signed-in user choose one of several login profiles, then loads that profile's accounts,
' host settings and default menus into session and redirects to the account details page.
' Page_Load sets the caption and powered-by text on every request but fills the profile list only
' on the first load, so the choice survives postbacks through view state. The Continue handler
' sends the chosen ParentloginId to the authentication service and copies parts of the returned
' DataSet into several session keys. Each service client is closed on success, or aborted on
' failure before the error is rethrown.
Imports System
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Pelravia.Bank.SessionHelper
Imports System.Data

Public Class ProfileSelection
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'CAPTION
            If Not System.Configuration.ConfigurationManager.AppSettings("CompanyName") Is Nothing Then
                ' The leading space is carried into the page title too, since Title copies the
                ' label text.
                uxCompanyName.Text = " " & System.Configuration.ConfigurationManager.AppSettings("CompanyName")
                Me.Title = uxCompanyName.Text
            Else
                uxCompanyName.Text = " Internet Banking"
                Me.Title = uxCompanyName.Text
            End If
            Dim ClntObj As New TrustBank.WsHelpDesk.Proxy.AppGlobalClient
            Try
                ' This runs before the IsPostBack check, so the service is called on postbacks as
                ' well as on the first load.
                lblPoweredBy.Text = ClntObj.GetPoweredBy()
                ClntObj.Close()
            Catch
                ' Abort is used instead of Close because Close on a faulted channel throws. The
                ' original exception is then rethrown to the outer handler.
                ClntObj.Abort()
                Throw
            End Try

            ' Postbacks return here, so LoadAccounts does not rebind the list and reset the user's
            ' selection.
            If IsPostBack Then Return
            LoadAccounts()

        Catch ex As Exception
            ' Any failure, including one rethrown from LoadAccounts, is shown as a message and the
            ' page still renders.
            Pelravia.UserControls.MessageBox.Show(ex.Message)
        End Try
    End Sub


    Public Sub LoadAccounts()
        Try
            Dim ds As DataSet
            Dim Clnt As New TrustBank.WsHelpDesk.Proxy.AuthenticationClient
            Try
                ' Looked up by the session user's id. The first table feeds the dropdown, and the
                ' first cell of the second table picks the default profile.
                ds = Clnt.GetMultiLoginAccount(Pelravia.Bank.SessionHelper.User.UserId)
                Clnt.Close()
            Catch
                Clnt.Abort()
                Throw
            End Try

            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                uxAccount.DataSource = ds.Tables(0)
                uxAccount.DataTextField = "AccountName"
                ' AccountName is what the user sees, while ParentloginId is the value that
                ' uxContinue_Click reads back as SelectedValue.
                uxAccount.DataValueField = "ParentloginId"
                uxAccount.DataBind()

            End If
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 AndAlso ds.Tables(1).Rows.Count > 0 Then
                ' Once profiles are bound, a zero in the first cell of the second table selects
                ' index 1, the first bound profile. Any other value is matched against the
                ' ParentloginId values.
                If ds.Tables(1).Rows(0)(0) = 0 Then
                    uxAccount.SelectedIndex = 1
                Else
                    uxAccount.SelectedValue = ds.Tables(1).Rows(0)(0)

                End If

            End If


        Catch ex As Exception
            ' Passes the error up to Page_Load, whose handler shows its message.
            Throw ex
        End Try
    End Sub
    Private Sub uxContinue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxContinue.Click
        Try
            Dim Accountsds As DataSet
            uxhdParentid.Value = uxAccount.SelectedValue
            ' Stored before the service call, so this session value is set even if the call then
            ' fails.
            Session("ParentLoginId") = uxhdParentid.Value

            Dim Clnt As New TrustBank.WsHelpDesk.Proxy.AuthenticationClient
            Try
                Accountsds = Clnt.GetHdAccountsAndMenus(Pelravia.Bank.SessionHelper.User.UserId, uxhdParentid.Value)
                Clnt.Close()
            Catch
                Clnt.Abort()
                Throw
            End Try
            ' The whole DataSet is kept in session. The code below indexes a second table and the
            ' tables named Host and MenuDefault, reading row 0 of each.
            Session("HelpDesk_AccountList") = Accountsds


            ''get the Hosts accounts


            If Accountsds.Tables(1).Rows.Count > 0 Then
                'Host Account config
                If Not IsDBNull(Accountsds.Tables("Host").Rows(0).Item("HostAccountId")) Then
                    ' Session.Add replaces a value already stored under the same key, so a second
                    ' Continue click overwrites the earlier profile's settings.
                    Session.Add("HelpDesk_AccountId", Accountsds.Tables("Host").Rows(0).Item("HostAccountId"))
                    Session.Add("HostConnectionString", Accountsds.Tables("Host").Rows(0).Item("HostConnectionString"))
                Else
                    ' Redirect with default end-response stops the handler here, so the later
                    ' checks and the final redirect do not run. The message travels URL-encoded in
                    ' the id query value.
                    Response.Redirect("~/Error.aspx?id=" & Server.UrlEncode("Please configure the Host Account "))
                End If

                ''AccountTypeCode
                If Not IsDBNull(Accountsds.Tables("Host").Rows(0).Item("HostAccountTypeCode")) Then
                    Session.Add("HelpDesk_AccountTypeCode", Accountsds.Tables("Host").Rows(0).Item("HostAccountTypeCode"))
                Else
                    Response.Redirect("~/Error.aspx?id=" & Server.UrlEncode("Please configure the Host Account Type Code"))
                End If



                If Not IsDBNull(Accountsds.Tables("Host").Rows(0).Item("HostAccountId")) Then
                    ' The same HostAccountId is stored a second time under HelpDesk_HostAccountId,
                    ' after the same null check as above.
                    Session.Add("HelpDesk_HostAccountId", Accountsds.Tables("Host").Rows(0).Item("HostAccountId"))
                Else
                    Response.Redirect("~/Error.aspx?id=" & Server.UrlEncode("Please configure the Host Account "))
                End If

                'get Default menu for this user

                If Not IsDBNull(Accountsds.Tables("MenuDefault").Rows(0).Item("defaultParentMenuId")) Then
                    Session.Add("HelpDesk_ActiveParentMenuId", Accountsds.Tables("MenuDefault").Rows(0).Item("defaultParentMenuId"))
                Else
                    Response.Redirect("~/Error.aspx?id=" & Server.UrlEncode("Please configure the Default Parent Menu"))
                End If
                If Not IsDBNull(Accountsds.Tables("MenuDefault").Rows(0).Item("defaultChildMenuId")) Then
                    Session.Add("HelpDesk_ActiveChildMenuId", Accountsds.Tables("MenuDefault").Rows(0).Item("defaultChildMenuId"))
                Else
                    Response.Redirect("~/Error.aspx?id=" & Server.UrlEncode("Please configure the Default Child Menu"))
                End If

                ' The user's org element id is copied as the selected one before the page is left.
                Pelravia.Bank.SessionHelper.SelectedAccountOrgElementId = Pelravia.Bank.SessionHelper.User.OrgElementId
                ' Passing False lets the request finish normally instead of ending at this call.
                ' When the second table has no rows, none of this block runs and the page simply
                ' re-renders with the selection kept.
                Response.Redirect("AccountDetails.aspx", False)
            End If

        Catch ex As Exception
            Pelravia.UserControls.MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
