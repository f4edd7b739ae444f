Public Class pelroren_form_reports
    Inherits TELRIVEL.BasePage

    Dim _uid As Integer
    Dim _wid As Integer

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim rep_items As New ArrayList
        rep_items.Add("Raporty")
        rep_items.Add("<A HREF='./reports.aspx?OPT=0'>Inwentarz</A>")

        Dim sel As Integer = TELRIVEL.FunkcjeWeb.WezInt(TELRIVEL.FunkcjeWeb.WezParam("OPT", False, 0), 0)
        ' An OPT outside the options (item 0 is the heading) falls back to 0, so an unknown or
        ' missing option opens the inventory report.
        If sel < 0 OrElse sel > rep_items.Count - 2 Then
            sel = 0
        End If

        DataList1.DataSource = rep_items : DataList1.DataBind()
        ' Item 0 is the "Raporty" heading, so option n sits at list index n + 1. OPT=0 therefore
        ' highlights the Inwentarz link.
        DataList1.SelectedIndex = sel + 1
        rep_items = Nothing

        Select Case sel
            Case 0
                mainHolder.Controls.Add(LoadControl("reports_inventory.ascx"))
        End Select

    End Sub

End Class
