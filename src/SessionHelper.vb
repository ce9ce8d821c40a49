Imports System.Web

Namespace Pelravia.Bank

    ''' <summary>
    ''' The signed-in user and the org element of the chosen profile, both kept in the ASP.NET
    ''' session of the current request.
    ''' </summary>
    Public Class SessionHelper

        Public Shared Property User() As SessionUser
            Get
                Return HttpContext.Current.Session("SessionHelper.User")
            End Get
            Set(ByVal value As SessionUser)
                HttpContext.Current.Session("SessionHelper.User") = value
            End Set
        End Property

        Public Shared Property SelectedAccountOrgElementId() As Integer
            Get
                Return HttpContext.Current.Session("SessionHelper.SelectedAccountOrgElementId")
            End Get
            Set(ByVal value As Integer)
                HttpContext.Current.Session("SessionHelper.SelectedAccountOrgElementId") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The signed-in user.
    ''' </summary>
    <Serializable()>
    Public Class SessionUser
        Public Property UserId As Integer
        Public Property OrgElementId As Integer
    End Class
End Namespace
