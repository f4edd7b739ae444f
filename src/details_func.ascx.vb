' Offers a drop-down of print and transfer operations for the item objID and runs the one named by
' the FOPT parameter. objID, hasnum and isopened must be set before Load, because Poukrywaj builds
' the list from them on every request, postbacks included. Picking an entry redirects with the new
' FOPT value. The next load then either emits a script opening the print page or embeds a
' details_func_seloper control for the transfers.
Imports system.web.ui
Imports system.web.ui.webcontrols

Public Class pelroren_control_details_func
    Inherits TELRIVEL.BaseControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Passed on as ID to the print page and as ID_sr to the transfer control.
    ''' </summary>
    Public objID As Integer

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' hasnum adds the receipt print. isopened True offers both transfer prints, while False offers
    ''' only the closing print.
    ''' </summary>
    Public hasnum As Boolean = False
    Public isopened As Boolean = True

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Poukrywaj()
    End Sub

    Private Sub Poukrywaj()

        dlOpType.Items.Clear()
        ' Clearing first keeps repeated loads from duplicating entries, e.g. hasnum True with
        ' isopened False yields Wybierz, prn_przyjmij and prn_close.
        dlOpType.Items.Add(New ListItem("Wybierz", ""))

        If hasnum = True Then dlOpType.Items.Add(New ListItem("Wydruk dowodu przyjęcia", "prn_przyjmij"))
        If isopened = True Then dlOpType.Items.Add(New ListItem("Wydruk dowodu przesunięcia do działu", "prn_dzial"))
        If isopened = True Then dlOpType.Items.Add(New ListItem("Wydruk dowodu przesunięcia do lokalu", "prn_lokal"))
        If isopened = False Then dlOpType.Items.Add(New ListItem("Wydruk dowodu zamknięcia", "prn_close"))

        Dim tmp As String

        ' FOPT is lower-cased before matching, so the letter case in the request does not matter.
        Select Case TELRIVEL.FunkcjeWeb.WezStr(TELRIVEL.FunkcjeWeb.WezParam("FOPT", False, 0), "", 0).ToLower
            Case "prn_przyjmij", "prn_close"
                tmp = "<SCRIPT>" & vbCrLf
                ' The lower-cased FOPT value is passed on as DO, and openWin gets 660 and 650 as
                ' its size arguments.
                tmp = tmp & "openWin('details_prn.aspx?ID=" & objID.ToString & "&DO=" & TELRIVEL.FunkcjeWeb.WezStr(TELRIVEL.FunkcjeWeb.WezParam("FOPT", False, 0), "", 0).ToLower & "',660,650);" & vbCrLf
                tmp = tmp & "</SCRIPT>"
                tmp = tmp & "... okienko w trakcie otwierania ..."
                plhFunc.Controls.Add(New System.Web.UI.LiteralControl(tmp))
            Case "prn_dzial", "prn_lokal"
                Dim ctrl As pelroren_control_details_func_seloper
                ' The child control is created anew on each load, so it exists only while FOPT
                ' names a transfer.
                ctrl = CType(Me.LoadControl("details_func_seloper.ascx"), pelroren_control_details_func_seloper)
                ctrl.ID_sr = objID
                ctrl.ID_opt = TELRIVEL.FunkcjeWeb.WezStr(TELRIVEL.FunkcjeWeb.WezParam("FOPT", False, 0), "", 0).ToLower
                plhFunc.Controls.Add(ctrl)
                ctrl = Nothing
        End Select

        ' Marks the current FOPT as selected. When no entry has that value, FindByValue returns
        ' Nothing, IndexOf gives -1 and the selection is cleared.
        dlOpType.SelectedIndex = dlOpType.Items.IndexOf(dlOpType.Items.FindByValue(TELRIVEL.FunkcjeWeb.WezStr(TELRIVEL.FunkcjeWeb.WezParam("FOPT", False, 0), "", 0).ToLower))

    End Sub

    Private Sub dlOpType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dlOpType.SelectedIndexChanged
        ' Redirecting puts the choice into the FOPT parameter of a fresh request, where Poukrywaj
        ' acts on it.
        Response.Redirect(TELRIVEL.FunkcjeWeb.WezUrl("FOPT", True) & "FOPT=" & TELRIVEL.FunkcjeWeb.WezStr(dlOpType.SelectedValue, "", 0).ToLower)
    End Sub

End Class
