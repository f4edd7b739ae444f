Imports TELRIVEL.FunkcjeWeb

Public Class pelroren_form_create
    Inherits TELRIVEL.BasePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents naglowek As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents stopka As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents DataList1 As System.Web.UI.WebControls.DataList
    Protected WithEvents mainHolder As System.Web.UI.WebControls.PlaceHolder

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without write rights the request ends here. Redirect with the default end-response
        ' aborts the rest of the page.
        If Not SprCredential("write") Then Response.Redirect("./")

        Dim menu As New ArrayList()
        menu.Add("<A HREF='./create.aspx'>Utwórz nowy</A>")

        ' OPT defaults to 0. The menu is bound only when OPT indexes an existing entry, so any
        ' other value leaves it empty.
        Dim datalist_sel As Integer = WezInt(WezParam("OPT", False, 0), 0)
        If datalist_sel >= 0 AndAlso datalist_sel < menu.Count Then
            Me.DataList1.DataSource = menu
            Me.DataList1.DataBind()
            Me.DataList1.SelectedIndex = datalist_sel
        End If

        Me.mainHolder.Controls.Add(LoadControl("create.ascx"))

    End Sub

End Class
