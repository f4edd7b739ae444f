Option Strict Off
Imports TELRIVEL

Public Class pelroren_form_admin
  Inherits TELRIVEL.BasePage

  Protected WithEvents naglowek As System.Web.UI.WebControls.PlaceHolder
  Protected WithEvents stopka As System.Web.UI.WebControls.PlaceHolder
  Protected WithEvents DataList1 As System.Web.UI.WebControls.DataList
  Protected WithEvents mainHolder As System.Web.UI.WebControls.PlaceHolder
 

  Dim _uid, _wid As Integer

#Region " Web Form Designer Generated Code "

  'This call is required by the Web Form Designer.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

  End Sub

  'NOTE: The following procedure is required by the Web Form Designer
  'It can be modified using the Web Form Designer.  
  'Do not modify it using the code editor.
  Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
    'CODEGEN: This method call is required by the Web Form Designer
    'Do not modify it using the code editor.
    InitializeComponent()
  End Sub


#End Region

  Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Redirect without a second argument ends the response, so a user without admin never reaches
    ' the code below.
    If Not SprCredential("admin") Then
      Response.Redirect("./")
    End If
    Dim menu As New ArrayList
    With menu
      .Add("Administracja")
      .Add("<A HREF='./admin.aspx?OPT=0'>Kategorie</A>")
    End With
    Dim OPT As Integer = WezInt(WezParam("OPT", False, 0), 0)
    ' OPT is kept within 0 to menu.Count - 2 (item 0 is the heading); anything outside that
    ' becomes 0.
    If OPT < 0 OrElse OPT > menu.Count - 2 Then OPT = 0
    DataList1.DataSource = menu
    DataList1.DataBind()
    ' Item 0 is the heading, so each option's entry sits one index higher; OPT 0 selects item 1,
    ' the Kategorie link.
    DataList1.SelectedIndex = OPT + 1
    menu = Nothing
    Select Case OPT
      Case 0
        mainHolder.Controls.Add(LoadControl("admin_kateg.ascx"))
    End Select
  End Sub

End Class
