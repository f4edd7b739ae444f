Imports system.web.ui
Imports system.web.ui.webcontrols

''' <summary>
''' Lists the asset's transfers of one kind (department or location) and opens the transfer
''' document of the one picked.
''' </summary>
Public Class pelroren_control_details_func_seloper
    Inherits TELRIVEL.BaseControl

    ''' <summary>
    ''' Set on the page that loads this control, before it loads; in this program the host sets both
    ''' on every request where FOPT names a transfer print.
    ''' </summary>
    Protected WithEvents dlOper As System.Web.UI.WebControls.DropDownList
    Protected WithEvents plhJS As System.Web.UI.WebControls.PlaceHolder

    ''' <summary>
    ''' Set by the host before this control loads: the asset and the print (prn_dzial or prn_lokal).
    ''' </summary>
    Public ID_sr As Integer
    Public ID_opt As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The list is filled only on the first request, and postbacks keep its items in view
        ' state, so the selection handler can still read the picked value.
        If Not Page.IsPostBack Then WezDane()
    End Sub

    Private Sub WezDane()
        ' prn_lokal selects location transfers; any other value, prn_dzial included, selects
        ' department transfers. These are the typ_oper values the move controls write.
        Dim typ_oper As String = IIf(ID_opt = "prn_lokal", "mnt_zmlok", "mnt_zmdzial")
        Dim ds As DataSet
        Dim oData As New TELRIVEL.SqlData
        oData.CreateDataAdapter("ws_srtrw_info_details")
        oData.AddParamToAdapter("@ID_sr", ID_sr, SqlDbType.Int)
        oData.FillDataSet(ds)
        oData.Dispose() : oData = Nothing

        dlOper.Items.Clear()
        dlOper.Items.Add(New ListItem("Wybierz", ""))
        ' Table 1 is the procedure's second result set, the event history. Each matching row
        ' becomes an option showing date and info, with ID_oper as its value.
        For Each row As DataRow In ds.Tables(1).Rows
            If TELRIVEL.FunkcjeWeb.WezStr(row("typ_oper")) = typ_oper Then
                dlOper.Items.Add(New ListItem(TELRIVEL.FunkcjeWeb.WezStr(row("data")) & " " & TELRIVEL.FunkcjeWeb.WezStr(row("info")), TELRIVEL.FunkcjeWeb.WezStr(row("ID_oper"))))
            End If
        Next
    End Sub

    Private Sub dlOper_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dlOper.SelectedIndexChanged
        ' The "Wybierz" option has an empty value, so picking it opens nothing.
        If dlOper.SelectedValue = String.Empty Then Exit Sub
        Dim tmp As String = "<SCRIPT>" & vbCrLf
        ' OID is the picked history row's id, the same value the move controls pass after a save;
        ' a non-numeric value gives 0.
        tmp = tmp & "openWin('details_prn.aspx?DO=" & ID_opt & "&ID=" & ID_sr & "&OID=" & TELRIVEL.FunkcjeWeb.WezInt(dlOper.SelectedValue, 0) & "',660,650);" & vbCrLf
        tmp = tmp & "</SCRIPT>"
        tmp = tmp & "... okienko w trakcie otwierania ..."
        plhJS.Controls.Add(New System.Web.UI.LiteralControl(tmp))
    End Sub

End Class
