' Moves the record given by the ID parameter from its current lokal to one picked in a drop-down
' list. On the first request Init_Dzial shows the current dział, keeps its id and name in
' ViewState and fills the list. On the Save postback ibSave_Click reads those values back and
' calls the move procedure. Only when that reports no error does it write a history row, in the
' same transaction. The outcome decides between a print-page redirect, an error label or a reload.
Imports System.Web.UI
Imports TELRIVEL

Public Class pelroren_control_details_modify_move_dzial
    Inherits BaseControl

    ''' <summary>
    ''' This field is not kept between requests, so Page_Load sets it again on every request, before
    ''' the click handler runs on a postback.
    ''' </summary>
    Private ID_sr As Integer

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        InitializeComponent()
    End Sub

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents tdSearch As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdCreate As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdAdmin As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdReports As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tabLokal As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents ibSave As System.Web.UI.WebControls.ImageButton
    Protected WithEvents lblDzialCurr As System.Web.UI.WebControls.Label
    Protected WithEvents dlDzialNew As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblErr As System.Web.UI.WebControls.Label

    Private designerPlaceholderDeclaration As System.Object

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ID_sr = WezInt(WezParam("ID", False, 0), 0)
        ' The list is filled only on the first request so its own view state keeps the user's
        ' choice across the postback. Binding again here would reset SelectedValue before
        ' ibSave_Click reads it.
        If Page.IsPostBack = False Then
            Init_Dzial()
        End If
    End Sub

    Private Sub Init_Dzial()
        Dim dziacur As Integer
        Dim sqld As TELRIVEL.SqlData

        sqld = New TELRIVEL.SqlData
        With sqld
            .CreateCommand("ws_srtrw_info_dzial")
            .AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
            .ExecuteDataReaderGlobal()
            ' When the procedure returns no row, dziacur stays 0 and neither ViewState key is set,
            ' so the postback later reads empty values.
            If .SQLDReader.Read Then
                dziacur = WezInt(.SQLDReader.Item("ID_dzialu"), 0)
                lblDzialCurr.Text = WezStr(.SQLDReader.Item("nazwa"), "", 0)

                ViewState.Item("DZAKT") = dziacur
                ViewState.Item("DZAKTTXT") = lblDzialCurr.Text
            End If

            .CloseDataReader()

            .CreateCommand("ws_firma_struct_dzial_listuj")
            dlDzialNew.DataSource = .ExecuteDataReader
            dlDzialNew.DataTextField = "poz_nazwa"
            dlDzialNew.DataValueField = "ID_dzialu"
            dlDzialNew.DataBind()

            ' The Integer is converted to text for FindByValue. If no item matches, FindByValue
            ' gives Nothing and IndexOf returns -1, so this line chooses no item.
            dlDzialNew.SelectedIndex = dlDzialNew.Items.IndexOf(dlDzialNew.Items.FindByValue(dziacur))

            .Dispose()
        End With
        sqld = Nothing


        ' Because onclick returns the script call's result, the postback happens only when that
        ' call returns true.
        ibSave.Attributes("onClick") = "return askOnce('Czy na pewno?');"

    End Sub

    Private Sub ibSave_Click(sender As Object, e As ImageClickEventArgs) Handles ibSave.Click
        Dim dziacur, dzianew, retval, reterr As Integer
        Dim dzinazcur, dzinaznew, info, errmsg As String
        Dim sqld As TELRIVEL.SqlData

        dziacur = WezInt(ViewState("DZAKT"), 0)
        dzianew = WezInt(dlDzialNew.SelectedValue, 0)
        dzinazcur = ViewState.Item("DZAKTTXT")
        ' Every "--" in the item text is dropped, so "--Kadry" is stored as "Kadry".
        dzinaznew = WezStr(dlDzialNew.SelectedItem.Text, "", 0).Replace("--", "")

        ' With current name A and id 3 and new name B and id 7, this gives "Przeniesienie z działu
        ' A (3) do B (7)".
        info = "Przeniesienie z działu " & _
               dzinazcur & " (" & dziacur & ") " + _
               "do " & dzinaznew & " (" & dzianew & ")"

        sqld = New SqlData
        ' A single transaction spans the move and the history insert, so both are committed
        ' together.
        sqld.BeginTran()
        With sqld
            .CreateCommand("ws_srtrw_mod_dzial")
            .AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
            .AddParamToCommand("@ID_dzialu_cur", dziacur, SqlDbType.Int)
            .AddParamToCommand("@ID_dzialu_new", dzianew, SqlDbType.Int)
            ' errcode and errmsg go in as 0 and empty and are read back after the call. A nonzero
            ' errcode means the move procedure refused the change and skips the history insert.
            .AddParamToCommand("@errcode", 0, SqlDbType.Int, 4, ParameterDirection.InputOutput)
            .AddParamToCommand("@errmsg", "", SqlDbType.VarChar, 255, ParameterDirection.InputOutput)

            .ExecuteNonQuery()

            reterr = WezInt(.SQLComm.Parameters("@errcode").Value, 0)
            errmsg = WezStr(.SQLComm.Parameters("@errmsg").Value, "", 0)

            retval = 0
            If reterr = 0 Then
                .CreateCommand("ws_srtrw_info_add")
                .AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
                .AddParamToCommand("@typ_oper", "mnt_zmdzial", SqlDbType.VarChar, 20)
                .AddParamToCommand("@dec_przed", dziacur, SqlDbType.Decimal)
                .AddParamToCommand("@dec_po", dzianew, SqlDbType.Decimal)
                .AddParamToCommand("@char_przed", dzinazcur, SqlDbType.VarChar, 2000)
                .AddParamToCommand("@char_po", dzinaznew, SqlDbType.VarChar, 2000)
                .AddParamToCommand("@info", info, SqlDbType.VarChar, 3000)
                .AddParamToCommand("@user_id", Page.PageVars_User.UserData.UserID, SqlDbType.Int)
                .AddParamToCommand("@RETURN_VALUE", 0, SqlDbType.Int, 4, ParameterDirection.ReturnValue)

                .ExecuteNonQuery()

                retval = WezInt(.SQLComm.Parameters("@RETURN_VALUE").Value, 0)
            End If

            .CommitTran()

            .Dispose()
        End With
        sqld = Nothing

        ' Only a positive id from the history insert leads to the printable prn_dzial document. A
        ' refused move shows the procedure's message; any other value reloads this page.
        If retval > 0 Then
            Response.Redirect("details_prn.aspx?DO=prn_dzial&ID=" & ID_sr & "&OID=" & retval)
        ElseIf reterr <> 0 Then
            lblErr.Text = errmsg
        Else
            Response.Redirect(Request.Path & "?ID=" & ID_sr)
        End If


    End Sub

End Class
