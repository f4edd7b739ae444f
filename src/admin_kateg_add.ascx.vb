Public Class pelroren_control_admin_kateg_add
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
    Protected WithEvents tbAdd As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfName As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lblErr As System.Web.UI.WebControls.Label
    Protected WithEvents ibSave As System.Web.UI.WebControls.ImageButton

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
    End Sub
    Private Sub WezDane()


    End Sub
    Private Sub ibSave_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibSave.Click
        ' Re-checks the validators on the server, so an empty name never reaches the procedure.
        If Not Page.IsValid Then Exit Sub

        Dim Id As Integer
        Dim odb As TELRIVEL.SqlData
        odb = New TELRIVEL.SqlData
        odb.CreateCommand("ws_srtrw_slow_kateg_add")
        odb.AddParamToCommand("@nazwa", TELRIVEL.FunkcjeWeb.WezStrCapitalized(tbAdd.Text, "", 0), SqlDbType.VarChar, 50)
        odb.AddParamToCommand("@RETURN_VALUE", 0, SqlDbType.Int, 4, ParameterDirection.ReturnValue)
        odb.ExecuteNonQuery()
        ' The procedure returns the new key; the fallback 0 makes a missing or non-numeric value
        ' count as a failure.
        Id = TELRIVEL.FunkcjeWeb.WezInt(odb.SQLComm.Parameters("@RETURN_VALUE").Value, 0)
        odb.Dispose()
        odb = Nothing

        If Id > 0 Then
            ' Passes the new key as ID so the list page selects it and opens its details.
            Response.Redirect("admin.aspx?OPT=0&ID=" & Id)
        Else
            ' Shows the returned code, zero or negative, so the procedure's failure reason can be
            ' traced.
            lblErr.Text = "Nie wstawiono rekordu (" & Id & ")!"
        End If

    End Sub
End Class
