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

    End Class

End Namespace
