Imports System.Web
Imports System.Web.UI

Namespace Pelravia.UserControls

    ''' <summary>
    ''' Shows a message in a browser alert on the page being served.
    ''' </summary>
    Public Class MessageBox

        Public Shared Sub Show(ByVal message As String)
            Dim currentPage As Page = HttpContext.Current.Handler
            currentPage.ClientScript.RegisterStartupScript(GetType(MessageBox), "MessageBox", "alert(" & HttpUtility.JavaScriptStringEncode(message, True) & ");", True)
        End Sub
    End Class
End Namespace
