' Stand-in for the class BaseControl of the portal's framework library TELRIVEL (not available):
' a user control whose Page is the BasePage.
Namespace TELRIVEL

    Public Class BaseControl
        Inherits System.Web.UI.UserControl

        Public Shadows ReadOnly Property Page() As BasePage
            Get
                Return CType(MyBase.Page, BasePage)
            End Get
        End Property

    End Class

End Namespace
