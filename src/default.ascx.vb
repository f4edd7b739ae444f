Imports TELRIVEL.FunkcjeWeb

Public Class pelroren_control_default
    Inherits TELRIVEL.BaseControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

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
            ' Rights are checked only on the first request. Postbacks do not check them again.
            Poukrywaj()
        End If
    End Sub

    ''' <summary>
    ''' Write rights show the create cell and admin rights show the admin cell. The search and
    ''' reports cells are left as the markup defines them.
    ''' </summary>
    Private Sub Poukrywaj()
        If Page.SprCredential("write") Then
            tdCreate.Visible = True
        Else
            tdCreate.Visible = False
        End If

        If Page.SprCredential("admin") Then
            tdAdmin.Visible = True
        Else
            tdAdmin.Visible = False
        End If

    End Sub
End Class
