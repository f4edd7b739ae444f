''' <summary>
''' Lists categories from the ws_srtrw_slow_kateg_list procedure in a DataList, highlights the one
''' whose key matches the ID request parameter, and fills the placeholder with a child control.
''' WezDane binds and selects only on first load, while on postback the list and its selection come
''' back from view state. Poustawiaj then picks the add control when MODE is "add", otherwise the
''' details control if a category is selected.
''' </summary>
Public Class pelroren_control_admin_kateg
    Inherits TELRIVEL.BaseControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents tdSearch As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdCreate As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdAdmin As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdReports As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents dListKat As System.Web.UI.WebControls.DataList
    Protected WithEvents litTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents plhCont As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents tbAdd As System.Web.UI.WebControls.TextBox
    Protected WithEvents lbSave As System.Web.UI.WebControls.LinkButton
    Protected WithEvents rfName As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lblErr As System.Web.UI.WebControls.Label
    Protected WithEvents hlEdit As System.Web.UI.WebControls.HyperLink

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        If Not Page.IsPostBack Then
            WezDane()
        End If
        ' Runs on every request because controls added with LoadControl must be re-added on each
        ' load. It comes after WezDane so that on first load SelectedIndex is already set when it
        ' is checked.
        Poustawiaj()
    End Sub
    Private Sub WezDane()
        Dim ds As DataSet
        Dim i As Integer
        Dim odb As TELRIVEL.SqlData

        Dim IDKat As Integer = TELRIVEL.FunkcjeWeb.WezInt(TELRIVEL.FunkcjeWeb.WezParam("ID", False, 0), -1)

        odb = New TELRIVEL.SqlData
        odb.CreateDataAdapter("ws_srtrw_slow_kateg_list")
        odb.FillDataSet(ds)
        dListKat.DataSource = ds.Tables(0)
        dListKat.DataBind()
        odb.CloseConnection()
        odb.Dispose()
        odb = Nothing

        'zaznaczenie kategorii
        For i = 0 To dListKat.Items.Count - 1
            ' Keys are compared to IDKat one by one. If none match, SelectedIndex keeps its
            ' default of -1.
            If dListKat.DataKeys(i) = IDKat Then
                dListKat.SelectedIndex = i
            End If
        Next

    End Sub
    Private Sub Poustawiaj()
        hlEdit.NavigateUrl = TELRIVEL.FunkcjeWeb.WezUrl("MODE,ID", True) & "MODE=add"

        Select Case TELRIVEL.FunkcjeWeb.WezParam("MODE", False, 0)
            Case "add"
                litTitle.Text = "Dodawanie nowego rekordu"
                plhCont.Controls.Add(LoadControl("admin_kateg_add.ascx"))
            Case Else
                ' Only an index of 0 or more loads the details control. With no selection, the
                ' placeholder stays empty and litTitle is left unchanged.
                Select Case dListKat.SelectedIndex
                    Case Is >= 0
                        litTitle.Text = "Dane szczegółowe"
                        plhCont.Controls.Add(LoadControl("admin_kateg_details.ascx"))
                End Select
        End Select
    End Sub
End Class
