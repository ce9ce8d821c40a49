' Stand-ins for the client proxies of the bank's help-desk web service, which can't be had here.
' They answer from the DataSet XML file that appSettings HelpDeskData names, relative to the
' site's root.
Imports System.Configuration
Imports System.Data
Imports System.IO
Imports System.Web

Namespace TrustBank.WsHelpDesk.Proxy

    Friend Module HelpDeskData

        Public Function Load() As DataSet
            Dim data As New DataSet()
            data.ReadXml(Path.Combine(HttpRuntime.AppDomainAppPath, ConfigurationManager.AppSettings("HelpDeskData")))
            Return data
        End Function

        ''' <summary>The rows of a table that match the filter, as a new table under the given name.</summary>
        Public Function Rows(ByVal data As DataSet, ByVal tableName As String, ByVal filter As String, ByVal resultName As String) As DataTable
            Return New DataView(data.Tables(tableName), filter, "", DataViewRowState.CurrentRows).ToTable(resultName)
        End Function
    End Module

    ''' <summary>Close and Abort of the service's client channel, which the stand-ins don't open.</summary>
    Public MustInherit Class HelpDeskClient

        Public Sub Close()
        End Sub

        Public Sub Abort()
        End Sub
    End Class

    Public Class AppGlobalClient
        Inherits HelpDeskClient

        Public Function GetPoweredBy() As String
            Return HelpDeskData.Load().Tables("AppGlobal").Rows(0)("PoweredBy")
        End Function
    End Class

    Public Class AuthenticationClient
        Inherits HelpDeskClient

        ''' <summary>
        ''' Table 0: the user's profiles. Table 1: one row whose first cell is the ParentloginId of
        ''' the default profile, or 0 when none is marked.
        ''' </summary>
        Public Function GetMultiLoginAccount(ByVal userId As Integer) As DataSet
            Dim data As DataSet = HelpDeskData.Load()
            Dim result As New DataSet()
            Dim filter As String = "UserId = '" & userId & "'"
            result.Tables.Add(HelpDeskData.Rows(data, "MultiLoginAccount", filter, "Profiles"))
            Dim defaultProfile As DataTable = result.Tables.Add("DefaultProfile")
            defaultProfile.Columns.Add("ParentloginId")
            Dim marked() As DataRow = data.Tables("MultiLoginAccount").Select(filter & " AND IsDefault = 'true'")
            defaultProfile.Rows.Add(If(marked.Length > 0, marked(0)("ParentloginId"), 0))
            Return result
        End Function

        ''' <summary>The profile's account row, its host rows and the user's default menus for it.</summary>
        Public Function GetHdAccountsAndMenus(ByVal userId As Integer, ByVal parentLoginId As Integer) As DataSet
            Dim data As DataSet = HelpDeskData.Load()
            Dim result As New DataSet()
            result.Tables.Add(HelpDeskData.Rows(data, "MultiLoginAccount", "UserId = '" & userId & "' AND ParentloginId = '" & parentLoginId & "'", "Accounts"))
            result.Tables.Add(HelpDeskData.Rows(data, "Host", "ParentloginId = '" & parentLoginId & "'", "Host"))
            result.Tables.Add(HelpDeskData.Rows(data, "MenuDefault", "UserId = '" & userId & "' AND ParentloginId = '" & parentLoginId & "'", "MenuDefault"))
            Return result
        End Function
    End Class
End Namespace
