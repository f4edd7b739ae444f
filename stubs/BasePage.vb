' Stand-in for the class BasePage of the portal's framework library TELRIVEL and its sign-in
' (not available): the user and the rights are not checked against the portal but read from the
' web.config settings user_id, user_surname and rights (a comma-separated list such as
' "write,admin,funkcje,modify").
Imports System.Configuration

Namespace TELRIVEL

    Public Class BasePage
        Inherits System.Web.UI.Page

        Public Class UserInfo
            Public UserID As Integer
            Public Surname As String
        End Class

        Public Class UserVars
            Public UserData As New UserInfo
        End Class

        Public ReadOnly PageVars_User As New UserVars

        Public Sub New()
            PageVars_User.UserData.UserID = FunkcjeWeb.WezInt(ConfigurationManager.AppSettings("user_id"), 0)
            PageVars_User.UserData.Surname = FunkcjeWeb.WezStr(ConfigurationManager.AppSettings("user_surname"))
        End Sub

        Public Function SprCredential(ByVal right As String) As Boolean
            Dim rights As String() = FunkcjeWeb.WezStr(ConfigurationManager.AppSettings("rights")).ToLower().Split(","c)
            Return Array.IndexOf(rights, right.ToLower()) >= 0
        End Function

        ''' <summary>Mono's DataList marks its selected item only while binding, and the pages set
        ''' SelectedIndex after binding: a list that still holds its data is bound once more.</summary>
        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            Zaznacz(Me)
        End Sub

        Protected Overrides Sub OnUnload(ByVal e As EventArgs)
            For Each d As SqlData In SqlData.Otwarte
                d.Dispose()
            Next
            MyBase.OnUnload(e)
        End Sub

        Private Shared Sub Zaznacz(ByVal c As System.Web.UI.Control)
            For Each d As System.Web.UI.Control In c.Controls
                Dim lista As System.Web.UI.WebControls.DataList = TryCast(d, System.Web.UI.WebControls.DataList)
                If lista IsNot Nothing AndAlso lista.DataSource IsNot Nothing AndAlso lista.SelectedIndex >= 0 Then lista.DataBind()
                Zaznacz(d)
            Next
        End Sub

    End Class

End Namespace
