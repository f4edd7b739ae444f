' Shows one category's name and a grid of related rows, and lets an administrator rename or delete
' that category. Page_Load reads the category ID into kid on every request, including postbacks,
' so the click handlers always have it. Only the first load fetches data and sets which rows and
' buttons are visible. Edit just swaps the visible rows. Save and Delete each run a stored
' procedure, read its return value, and then either redirect or show the value in lblErr.
Imports TELRIVEL

Public Class pelroren_control_admin_kateg_details
    Inherits BaseControl

    Protected WithEvents tdSearch As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdCreate As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdAdmin As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdReports As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents dListKat As System.Web.UI.WebControls.DataList
    Protected WithEvents litTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents lblNazwa As System.Web.UI.WebControls.Label
    Protected WithEvents tbNazwa As System.Web.UI.WebControls.TextBox
    Protected WithEvents trNormal As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents trEdit As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents hlCancel As System.Web.UI.WebControls.HyperLink
    Protected WithEvents gridKST As System.Web.UI.WebControls.DataGrid
    Protected WithEvents lblErr As System.Web.UI.WebControls.Label
    Protected WithEvents rfName As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ibEdit As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ibSave As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ibDelete As System.Web.UI.WebControls.ImageButton

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Category ID taken from the "ID" request parameter, with 0 passed as the fallback. It is set
    ''' afresh in Page_Load because a field does not survive between requests.
    ''' </summary>
    Private kid As Integer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'Required by the Web Form Designer
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        kid = FunkcjeWeb.WezInt(FunkcjeWeb.WezParam("ID", False, 0), 0)
        ' WezDane must run before Poukrywaj, because Poukrywaj decides on the delete button from
        ' gridKST.Items, which WezDane fills.
        If Not Page.IsPostBack Then
            WezDane()
            Poukrywaj()
        End If
    End Sub

    ''' <summary>
    ''' The procedure is expected to return two tables: the first row of table 0 supplies the name,
    ''' and table 1 feeds the grid. If no DataSet comes back, or table 0 has no rows, the label,
    ''' textbox and grid are left untouched.
    ''' </summary>
    Private Sub WezDane()
        Dim ds As DataSet
        Dim sqlData As SqlData = New SqlData
        sqlData.CreateDataAdapter("ws_srtrw_slow_kateg_details")
        sqlData.AddParamToAdapter("@ID_kateg", kid)
        sqlData.FillDataSet(ds)
        If Not IsNothing(ds) Then
            If ds.Tables(0).Rows.Count > 0 Then
                lblNazwa.Text = ds.Tables(0).Rows(0)("nazwa")
                tbNazwa.Text = lblNazwa.Text
                gridKST.DataSource = ds.Tables(1)
                gridKST.DataBind()
            End If
        End If
        sqlData.Dispose()
        sqlData = Nothing
    End Sub

    ''' <summary>
    ''' Starts in read-only mode. A category that still has grid rows (for example 3) gets no delete
    ''' button at all; with 0 rows the button gets a client-side confirmation.
    ''' </summary>
    Private Sub Poukrywaj()
        trNormal.Visible = True
        trEdit.Visible = False
        If gridKST.Items.Count > 0 Then
            ibDelete.Visible = False
        Else
            ibDelete.Attributes("onClick") = "return askOnce('Czy na pewno usunąć?');"
        End If
        ' The cancel link goes back to admin.aspx with OPT=0 and the current category ID.
        hlCancel.NavigateUrl = "admin.aspx?OPT=0&ID=" & kid
    End Sub

    Private Sub ibEdit_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibEdit.Click
        trNormal.Visible = False
        trEdit.Visible = True
    End Sub

    Private Sub ibDelete_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibDelete.Click
        ' Page.IsValid also covers rfName, so the name field must be filled in even for a delete.
        If Not Page.IsValid Then Exit Sub
        Dim res As Integer
        Dim sqlData As SqlData = New SqlData
        sqlData.CreateCommand("ws_srtrw_slow_kateg_del")
        sqlData.AddParamToCommand("@ID_kateg", kid, SqlDbType.Int)
        sqlData.AddParamToCommand("@RETURN_VALUE", 0, SqlDbType.Int, 4, ParameterDirection.ReturnValue)
        sqlData.ExecuteNonQuery()
        res = FunkcjeWeb.WezInt(sqlData.SQLComm.Parameters("@RETURN_VALUE").Value, 0)
        sqlData.Dispose()
        sqlData = Nothing
        ' Only a positive return value counts as success. For example, a return of 0 shows the
        ' message with "(0)" and the page stays put.
        If res > 0 Then
            Response.Redirect(FunkcjeWeb.WezUrl("ID", False))
        Else
            lblErr.Text = "Nie zmodyfikowano rekordu (" & res & ")!"
        End If
    End Sub

    Private Sub ibSave_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibSave.Click
        If Not Page.IsValid Then Exit Sub
        Dim res As Integer
        Dim sqlData As SqlData = New SqlData
        sqlData.CreateCommand("ws_srtrw_slow_kateg_mod")
        sqlData.AddParamToCommand("@ID_kateg", kid, SqlDbType.Int)
        ' The name is passed through WezStrCapitalized before saving and is sent as VarChar(50).
        sqlData.AddParamToCommand("@nazwa", FunkcjeWeb.WezStrCapitalized(tbNazwa.Text, "", 0), SqlDbType.VarChar, 50)
        sqlData.AddParamToCommand("@RETURN_VALUE", 0, SqlDbType.Int, 4, ParameterDirection.ReturnValue)
        sqlData.ExecuteNonQuery()
        res = FunkcjeWeb.WezInt(sqlData.SQLComm.Parameters("@RETURN_VALUE").Value, 0)
        sqlData.Dispose()
        sqlData = Nothing
        If res > 0 Then
            ' On success the page redirects to the URL built by WezUrl from an empty string and
            ' False.
            Response.Redirect(FunkcjeWeb.WezUrl("", False))
        Else
            lblErr.Text = "Nie zmodyfikowano rekordu (" & res & ")!"
        End If
    End Sub

End Class
