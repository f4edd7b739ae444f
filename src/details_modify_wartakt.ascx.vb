''' <summary>
''' Lets a user change one stored value of the record whose ID comes from the query string. On the
''' first load it reads the current value through a stored procedure, shows it in the text box and
''' keeps it in ViewState. On save it sends that kept value and the typed value to a modification
''' procedure inside a transaction. If the procedure accepts the change, it also writes a history
''' entry and redirects. If not, it shows the procedure's message.
''' </summary>
Public Class pelroren_control_details_modify_wartakt
    Inherits TELRIVEL.BaseControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Dim ID_sr As Integer

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ID_sr is read on every request, postbacks included, because Load runs before the ibSave
        ' click handler that needs it; a missing or non-numeric ID becomes 0.
        ID_sr = TELRIVEL.FunkcjeWeb.WezInt(TELRIVEL.FunkcjeWeb.WezParam("ID", False, 0), 0)

        If Not Page.IsPostBack Then
            Init_WartAkt()
        End If
    End Sub

    Private Sub Init_WartAkt()
        'wyciagamy wartosc dla edycji
        Dim oData As New TELRIVEL.SqlData
        oData.CreateCommand("ws_srtrw_info_wartakt")
        oData.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
        Dim decWartAkt As Decimal = TELRIVEL.FunkcjeWeb.WezDec(oData.ExecuteScalar, 0D)
        oData.Dispose() : oData = Nothing
        tbWartAktNew.Text = decWartAkt
        '''obecna wartosc
        ViewState("PWAKT") = decWartAkt
        ' The postback goes ahead only when askOnce returns true.
        ibSave.Attributes("onClick") = "return askOnce('Czy na pewno?');"
    End Sub
    Private Sub ibSave_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibSave.Click
        Dim errcode As Integer
        Dim errmsg As String
        Dim oData As TELRIVEL.SqlData
        If Not Page.IsValid Then Exit Sub

        '''''''''''nowa wartosc
        Dim decWartAktPR As Decimal = TELRIVEL.FunkcjeWeb.WezDec(ViewState("PWAKT"), 0D)
        Dim decWartAktPO As Decimal = TELRIVEL.FunkcjeWeb.WezDec(tbWartAktNew.Text, 0D)
        oData = New TELRIVEL.SqlData
        oData.BeginTran()
        oData.CreateCommand("ws_srtrw_mod_wart_akt")
        oData.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
        oData.AddParamToCommand("@wart_akt_cur", decWartAktPR, SqlDbType.Decimal)
        oData.AddParamToCommand("@wart_akt_new", decWartAktPO, SqlDbType.Decimal)

        ' These InputOutput parameters are how the procedure refuses a change; errcode 0 means it
        ' was accepted.
        oData.AddParamToCommand("@errcode", 0, SqlDbType.Int, 4, ParameterDirection.InputOutput)
        oData.AddParamToCommand("@errmsg", "", SqlDbType.VarChar, 255, ParameterDirection.InputOutput)
        oData.ExecuteNonQuery()
        errcode = TELRIVEL.FunkcjeWeb.WezInt(oData.SQLComm.Parameters("@errcode").Value, 0)
        errmsg = TELRIVEL.FunkcjeWeb.WezStr(oData.SQLComm.Parameters("@errmsg").Value, "", 0)

        ' The history entry is written only for an accepted change, in the same transaction, with
        ' the before and after values and the current user's ID.
        If errcode = 0 Then
            oData.CreateCommand("ws_srtrw_info_add")
            oData.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
            oData.AddParamToCommand("@typ_oper", "mnt_fin_akt", SqlDbType.VarChar, 20)
            oData.AddParamToCommand("@dec_przed", decWartAktPR, SqlDbType.Decimal)
            oData.AddParamToCommand("@dec_po", decWartAktPO, SqlDbType.Decimal)
            oData.AddParamToCommand("@user_id", Page.PageVars_User.UserData.UserID, SqlDbType.Int)
            oData.ExecuteNonQuery()
        End If

        oData.CommitTran()
        oData.Dispose() : oData = Nothing

        ' A refused change shows the procedure's message and stays on the page.
        If errcode <> 0 Then
            lblErr.Text = errmsg
            Exit Sub
        End If
        ' Redirecting reloads the control as a fresh request, so the text box and ViewState are
        ' refilled from the database.
        Response.Redirect(Request.Path & "?ID=" & ID_sr)
    End Sub

End Class
