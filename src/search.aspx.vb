Imports TELRIVEL

''' <summary>
''' Page that hosts the search control under a one-entry menu.
''' </summary>
Public Class pelroren_form_search
    Inherits BasePage
    Private _uid, _wid As Integer
    Protected WithEvents naglowek As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents stopka As System.Web.UI.WebControls.PlaceHolder

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents DataList1 As System.Web.UI.WebControls.DataList
    Protected WithEvents mainHolder As System.Web.UI.WebControls.PlaceHolder

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim menu As New ArrayList
        menu.Add("<A HREF='./search.aspx'>Wyszukiwanie</A>")
        Dim opt As Integer = WezInt(WezParam("OPT", False))

        ' The menu is bound only when OPT is a valid index into menu. Any other value leaves it
        ' unbound, but the search control is still loaded.
        If opt >= 0 AndAlso opt < menu.Count Then
            DataList1.DataSource = menu
            DataList1.DataBind()

            DataList1.SelectedIndex = opt

        End If

        ' Loaded on every request, so the control exists on postbacks too.
        mainHolder.Controls.Add(Me.Page.LoadControl("search.ascx"))

    End Sub

End Class
