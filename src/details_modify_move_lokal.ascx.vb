' Moves the record given by the ID parameter from its current lokal to one picked in a drop-down
' list. The first request runs Init_Lokal, which shows the current lokal, keeps its id and name in
' ViewState and binds the list of lokale. The Save postback runs ibSave_Click, which reads those
' stored values together with the selection and calls the move procedure inside a transaction.
' When that procedure returns errcode 0, it also adds a history entry before the commit, and the
' results pick the follow-up page or message.
Imports System.Web.UI
Imports TELRIVEL

Public Class pelroren_control_details_modify_move_lokal
    Inherits BaseControl

    ''' <summary>
    ''' Set anew by Page_Load on each request, because a private field does not survive the postback
    ''' that fires ibSave_Click.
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
    Protected WithEvents ibSave As System.Web.UI.WebControls.ImageButton
    Protected WithEvents lblLokalCurr As System.Web.UI.WebControls.Label
    Protected WithEvents dlLokalNew As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblErr As System.Web.UI.WebControls.Label
    Protected WithEvents tabLokal As System.Web.UI.HtmlControls.HtmlTable

    Private designerPlaceholderDeclaration As System.Object

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ID_sr = WezInt(WezParam("ID", False, 0), 0)
        ' Binding only once lets dlLokalNew restore the user's selection from its view state on
        ' the postback instead of being reset.
        If Page.IsPostBack = False Then
            Init_Lokal()
        End If
    End Sub

    Private Sub Init_Lokal()
        Dim lokalcur As Integer
        Dim sqld As TELRIVEL.SqlData

        sqld = New TELRIVEL.SqlData
        With sqld
            .CreateCommand("ws_srtrw_info_lokal")
            .AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
            .ExecuteDataReaderGlobal()
            ' If no row comes back, lokalcur remains 0, the label keeps its markup text and the
            ' LOKAKT keys stay unset.
            If .SQLDReader.Read Then
                lokalcur = WezInt(.SQLDReader.Item("ID_lokalu"), 0)
                lblLokalCurr.Text = WezStr(.SQLDReader.Item("nazwa"), "", 0)

                ' These keep the lokal as it was when the page was rendered; ibSave_Click uses
                ' them as the "before" values without another query.
                ViewState.Item("LOKAKT") = lokalcur
                ViewState.Item("LOKAKTTXT") = lblLokalCurr.Text
            End If

            .CloseDataReader()

            .CreateCommand("ws_firma_struct_lokal_listuj")
            dlLokalNew.DataSource = .ExecuteDataReader
            dlLokalNew.DataTextField = "poz_nazwa"
            dlLokalNew.DataValueField = "ID_lokalu"
            dlLokalNew.DataBind()

            ' FindByValue receives the Integer as text. A missing value yields Nothing, IndexOf
            ' then gives -1, and no item is chosen here.
            dlLokalNew.SelectedIndex = dlLokalNew.Items.IndexOf(dlLokalNew.Items.FindByValue(lokalcur))

            .Dispose()
        End With
        sqld = Nothing


        ' The browser posts back only when askOnce returns true, because onclick returns its
        ' result.
        ibSave.Attributes("onClick") = "return askOnce('Czy na pewno?');"

    End Sub

    Private Sub ibSave_Click(sender As Object, e As ImageClickEventArgs) Handles ibSave.Click
        Dim lokalcur, lokalnew, retval, reterr As Integer
        Dim lokalnazcur, lokalnaznew, info, errmsg As String
        Dim sqld As TELRIVEL.SqlData

        lokalcur = WezInt(ViewState("LOKAKT"), 0)
        lokalnew = WezInt(dlLokalNew.SelectedValue, 0)
        lokalnazcur = ViewState.Item("LOKAKTTXT")
        ' Removes each "--" from the shown text, e.g. "--Magazyn" becomes "Magazyn" in the history
        ' and the info text.
        lokalnaznew = WezStr(dlLokalNew.SelectedItem.Text, "", 0).Replace("--", "")

        ' For lokal X with id 12 moving to Y with id 15, this reads "Przeniesienie z lokalu X (12)
        ' do Y (15)".
        info = "Przeniesienie z lokalu " & _
               lokalnazcur & " (" & lokalcur & ") " + _
               "do " & lokalnaznew & " (" & lokalnew & ")"

        sqld = New SqlData
        sqld.BeginTran()
        With sqld
            .CreateCommand("ws_srtrw_mod_lokal")
            .AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
            .AddParamToCommand("@ID_lokalu_cur", lokalcur, SqlDbType.Int)
            .AddParamToCommand("@ID_lokalu_new", lokalnew, SqlDbType.Int)
            ' Both output parameters are read after ExecuteNonQuery. Any nonzero errcode skips the
            ' history insert, leaving retval at 0.
            .AddParamToCommand("@errcode", 0, SqlDbType.Int, 4, ParameterDirection.InputOutput)
            .AddParamToCommand("@errmsg", "", SqlDbType.VarChar, 255, ParameterDirection.InputOutput)

            .ExecuteNonQuery()

            reterr = WezInt(.SQLComm.Parameters("@errcode").Value, 0)
            errmsg = WezStr(.SQLComm.Parameters("@errmsg").Value, "", 0)

            retval = 0
            If reterr = 0 Then
                .CreateCommand("ws_srtrw_info_add")
                .AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
                .AddParamToCommand("@typ_oper", "mnt_zmlok", SqlDbType.VarChar, 20)
                .AddParamToCommand("@dec_przed", lokalcur, SqlDbType.Decimal)
                .AddParamToCommand("@dec_po", lokalnew, SqlDbType.Decimal)
                .AddParamToCommand("@char_przed", lokalnazcur, SqlDbType.VarChar, 2000)
                .AddParamToCommand("@char_po", lokalnaznew, SqlDbType.VarChar, 2000)
                .AddParamToCommand("@info", info, SqlDbType.VarChar, 3000)
                .AddParamToCommand("@user_id", Page.PageVars_User.UserData.UserID, SqlDbType.Int)
                .AddParamToCommand("@RETURN_VALUE", 0, SqlDbType.Int, 4, ParameterDirection.ReturnValue)

                .ExecuteNonQuery()

                retval = WezInt(.SQLComm.Parameters("@RETURN_VALUE").Value, 0)
            End If

            ' The commit is reached whether or not the history row was added.
            .CommitTran()

            .Dispose()
        End With
        sqld = Nothing

        ' A positive id opens the printable prn_lokal document. A refused move shows the
        ' procedure's message; any other value reloads this page for the same asset.
        If retval > 0 Then
            Response.Redirect("details_prn.aspx?DO=prn_lokal&ID=" & ID_sr & "&OID=" & retval)
        ElseIf reterr <> 0 Then
            lblErr.Text = errmsg
        Else
            Response.Redirect(Request.Path & "?ID=" & ID_sr)
        End If


    End Sub

End Class
