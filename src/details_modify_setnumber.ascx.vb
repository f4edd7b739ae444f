' Lets a user view and change one numeric value ("numer") of the record chosen by the ID query
' parameter. On the first request WezDane shows the current value in tbNumAktNew and keeps it in
' ViewState("DNUMER") as the old value, and ibProp can fill the box with a value from
' ws_srtrw_info_propnumer. Saving runs ws_srtrw_mod_numer inside a transaction. Only when it
' returns 1 is a log row with the old and new values added through ws_srtrw_info_add, then the
' transaction is committed and the page reloads with the same ID.
Imports TELRIVEL

Partial Class pelroren_control_details_modify_setnumber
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

    ''' <summary>
    ''' Record id, read again on every request including postbacks, because the click handlers run
    ''' after Page_Load and depend on it; 0 is the fallback passed to WezInt.
    ''' </summary>
    Private ID_sr As Integer

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ID_sr = FunkcjeWeb.WezInt(FunkcjeWeb.WezParam("ID", False, 0), 0)

        ' Loading only on the first request stops user edits in tbNumAktNew from being overwritten
        ' on postback.
        If Not Page.IsPostBack Then
            Poukrywaj()
            WezDane()
        End If
    End Sub

    Private Sub Poukrywaj()
        ' The handler returns askOnceValid's result, so a false result cancels the image button's
        ' postback.
        ibSave.Attributes("onClick") = "return askOnceValid('Czy na pewno ustawić?');"
    End Sub

    Private Sub WezDane()

        Dim Dan As TELRIVEL.SqlData = New TELRIVEL.SqlData
        Dim liczba As Integer

		Dan.CreateCommand("ws_srtrw_info_details")
		Dan.AddParamToCommand("@ID_sr", FunkcjeWeb.WezInt(FunkcjeWeb.WezParam("ID", False, 0), 0), SqlDbType.Int)
		Dan.ExecuteDataReaderGlobal()
		' If no row comes back, liczba stays 0 and is handled like an empty value.
		If Dan.SQLDReader.Read() Then liczba = FunkcjeWeb.WezInt(Dan.SQLDReader.Item("numer"), 0)

        ' Zero or negative values show an empty box and store "" as the old value, which later
        ' becomes the empty "before" text in the log.
        If liczba > 0 Then
            tbNumAktNew.Text = CStr(liczba)
            ViewState("DNUMER") = liczba

        Else
            tbNumAktNew.Text = ""
            ViewState("DNUMER") = ""
        End If
        Dan.CloseDataReader()
        Dan.CloseConnection()
        Dan.Dispose()
        Dan = Nothing
    End Sub

    Private Sub ibSave_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibSave.Click
        Dim NStan As Integer
        Dim OStan As String

        Page.Validate()

        If Not Page.IsValid Then Exit Sub

        NStan = FunkcjeWeb.WezInt(tbNumAktNew.Text, 0)
        ' The old value comes from ViewState as captured on first load, not from a fresh read.
        OStan = FunkcjeWeb.WezStr(ViewState("DNUMER"), "", 0)

        Dim infodod As String = ""

        Dim iRet As Integer
        Dim Dan As TELRIVEL.SqlData = New TELRIVEL.SqlData

        Dan.BeginTran()

        Dan.CreateCommand("ws_srtrw_mod_numer")
        Dan.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
        'stan		
        Select Case NStan
            ' An empty or non-numeric box gives 0, which is sent as NULL to clear the number, and
            ' infodod stays "".
            Case 0
                Dan.AddParamToCommand("@numer", DBNull.Value, SqlDbType.Int)
            Case Else
                Dan.AddParamToCommand("@numer", NStan, SqlDbType.Int)
                infodod = CStr(NStan)
        End Select

        Dan.AddParamToCommand("@RETURN_VALUE", 0, SqlDbType.Int, 4, ParameterDirection.ReturnValue)

        Dan.ExecuteNonQuery()
        iRet = FunkcjeWeb.WezInt(Dan.SQLComm.Parameters("@RETURN_VALUE").Value, 0)

        ' Only a return value of 1 counts as success; any other value, including a missing one
        ' read as 0, shows the error and rolls back.
        Select Case iRet
            Case 1
                Dan.CreateCommand("ws_srtrw_info_add")

                Dan.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
                Dan.AddParamToCommand("@typ_oper", "mnt_zmnum", SqlDbType.NVarChar, 20)
                Dan.AddParamToCommand("@char_przed", OStan, SqlDbType.NVarChar, 2000)
                Dan.AddParamToCommand("@char_po", infodod, SqlDbType.NVarChar, 2000)
                ' For example, old value 12 and an empty box give the text ending "z 12 na ".
                Dan.AddParamToCommand("@info", "Zmiana numeru inwentaryzacyjnego z " & OStan & " na " & infodod, SqlDbType.NVarChar, 3000)
                Dan.AddParamToCommand("@user_id", Page.PageVars_User.UserData.UserID, SqlDbType.Int)

                Dan.ExecuteNonQuery()

                Dan.CommitTran()
                Dan.Dispose()
                Dan = Nothing

                ' Reloading with the same ID makes WezDane show the value just saved.
                Response.Redirect(Request.Path & "?ID=" & ID_sr)
            Case Else
                lblErr.Text = "Nie zmodyfikowano rekordu!"
        End Select
        Dan.RollbackTran()
        Dan.Dispose()
        Dan = Nothing
    End Sub

    Private Sub ibProp_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibProp.Click
        Dim Dan As TELRIVEL.SqlData = New SqlData

        Dan.CreateCommand("ws_srtrw_info_propnumer")
        Dan.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
        Dan.ExecuteDataReaderGlobal()
        If Not IsNothing(Dan.SQLDReader) Then
            If Dan.SQLDReader.Read Then
                ' Only fills the box; nothing is stored until ibSave is clicked.
                tbNumAktNew.Text = CStr(FunkcjeWeb.WezInt(Dan.SQLDReader.Item("nid"), 0))
            End If
        End If
        Dan.Dispose()
        Dan = Nothing
    End Sub
End Class
