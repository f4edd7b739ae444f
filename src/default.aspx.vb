Public Class pelroren_form_default
    Inherits TELRIVEL.BasePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents mainHolder As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents stopka As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents DataList1 As System.Web.UI.WebControls.DataList
    Protected WithEvents naglowek As System.Web.UI.WebControls.PlaceHolder

    Private _uid As Integer
    Private _wid As Integer

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The control is added on every request, postbacks included. The framework does not
        ' recreate dynamically loaded controls, so they must be re-added to receive their events.
        Me.mainHolder.Controls.Add(Me.Page.LoadControl("default.ascx"))
    End Sub

End Class
