' Edits six fields of one record chosen by the "ID" request parameter (description, user, invoice
' number, invoice date, producer and serial number) and logs each change as a history row. On the
' first request WezDane loads the values into text boxes and copies them into ViewState. On save,
' ibSave_Click compares the posted text with those copies and calls a matching Update method for
' each field that differs. All Update methods share one SqlData object and its transaction, and
' they report a refusal only by appending to lblErr. The save handler checks lblErr to decide
' between rolling back, or committing and then redirecting.
Imports System.Web.UI.WebControls
Imports TELRIVEL.FunkcjeWeb

Public Class pelroren_control_details_modify_values
    Inherits TELRIVEL.BaseControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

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

    ''' <summary>
    ''' Read again in every Page_Load, postbacks included, because the field does not survive
    ''' between requests and the Update methods use it later, in the click handler.
    ''' </summary>
    Private ID_sr As Integer

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ID_sr = WezInt(WezParam("ID", False, 0), 0)

        ' Filling the controls only on the first request stops a postback from overwriting the
        ' user's edits and the ViewState originals that the save compares against.
        If Not Page.IsPostBack Then
            Poukrywaj()
            WezDane()
        End If

    End Sub

    Public hasnum As Boolean = False
    ''' <summary>
    ''' Checked only in Poukrywaj on the first request, so the host must set it before this
    ''' control's Load for the save button to be hidden.
    ''' </summary>
    Public isopened As Boolean = True

    Private Sub Poukrywaj()

        If Not isopened Then
            ibSave.Visible = False
        End If

        ' Passes the client IDs of the dropdown and the producer text box to the client-side
        ' PrzepiszProduc function whenever the selection changes.
        dlProducPodp.Attributes("onChange") = "PrzepiszProduc('" + dlProducPodp.ClientID + "','" + tbProduc.ClientID + "');"

        ' The handler returns askOnce's result, so a false answer stops the click from posting
        ' back.
        ibSave.Attributes("onClick") = "return askOnce('Czy na pewno?');"

    End Sub

    ''' <summary>
    ''' Opens its own SqlData and closes it at the end; it runs only on the first request.
    ''' </summary>
    Private Sub WezDane()

        Dim sd As New TELRIVEL.SqlData

        ' Uses the ID parameter read the same way as ID_sr; the first row of the result supplies
        ' all six fields.
        sd.CreateCommand("ws_srtrw_info_details")
        sd.AddParamToCommand("@ID_sr", WezInt(WezParam("ID", False, 0), 0), SqlDbType.Int)
        sd.ExecuteDataReaderGlobal()

        sd.SQLDReader.Read()

        Me.tbOpis.Text = WezStr(sd.SQLDReader.Item("opis"), "", 0)
        Me.tbUzyt.Text = WezStr(sd.SQLDReader.Item("uzyt"), "", 0)
        Me.tbNumFakt.Text = WezStr(sd.SQLDReader.Item("fakt_nr"), "", 0)
        Me.tbDatFakt.Text = WezStr(sd.SQLDReader.Item("fakt_dt"), "", 0)
        Me.tbProduc.Text = WezStr(sd.SQLDReader.Item("producent"), "", 0)
        Me.tbSerialNo.Text = WezStr(sd.SQLDReader.Item("serial_no"), "", 0)

        ' These ViewState copies are the "before" values that ibSave_Click compares against and
        ' writes to the history rows, so these keys must match the ones read there.
        Me.ViewState.Item("DOPIS") = tbOpis.Text
        Me.ViewState.Item("DUZYT") = tbUzyt.Text
        Me.ViewState.Item("DNFAK") = tbNumFakt.Text
        Me.ViewState.Item("DDFAK") = tbDatFakt.Text
        Me.ViewState.Item("DPROD") = tbProduc.Text
        Me.ViewState.Item("DSER") = tbSerialNo.Text

        ' The reader is closed before the second command runs on the same SqlData object.
        sd.CloseDataReader()

        sd.CreateCommand("ws_srtrw_producenci")

        Me.dlProducPodp.DataSource = sd.ExecuteDataReader
        ' The producer name serves as both the text and the value of each item.
        dlProducPodp.DataTextField = "producent"
        dlProducPodp.DataValueField = "producent"
        dlProducPodp.DataBind()

        ' Inserted after DataBind because binding replaces the list's items; the empty entry sits
        ' at index 0 and is therefore the initial selection.
        dlProducPodp.Items.Insert(0, New ListItem("", ""))

        sd.CloseConnection()
        sd.Dispose()
        sd = Nothing

    End Sub

    ''' <summary>
    ''' Expects sd to carry the caller's open transaction. A history row is written only when the
    ''' procedure reports errcode 0; otherwise its message is added to lblErr.
    ''' </summary>
    Private Sub UpdateOpis(ByVal sd As TELRIVEL.SqlData, ByVal opis_cur As String, ByVal opis_new As String)

        sd.CreateCommand("ws_srtrw_mod_opis")
        sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
        sd.AddParamToCommand("@opis_new", opis_new, SqlDbType.VarChar, 2000)
        ' errcode and errmsg are InputOutput so the procedure can return its verdict; they start
        ' as 0 and an empty string.
        sd.AddParamToCommand("@errcode", 0, SqlDbType.Int, 4, ParameterDirection.InputOutput)
        sd.AddParamToCommand("@errmsg", "", SqlDbType.VarChar, 255, ParameterDirection.InputOutput)
        sd.ExecuteNonQuery()

        ' Passes 0 as WezInt's fallback, the same value that counts as success below.
        Dim errcode As Integer = WezInt(sd.SQLComm.Parameters("@errcode").Value, 0)
        Dim errmsg As String = WezStr(sd.SQLComm.Parameters("@errmsg").Value, "", 0)

        If errcode = 0 Then

            ' The history row records the before and after values with the "mnt_zmdan" operation
            ' type and the acting user's ID; it runs on the same sd, so it joins the caller's
            ' transaction.
            sd.CreateCommand("ws_srtrw_info_add")
            sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
            sd.AddParamToCommand("@typ_oper", "mnt_zmdan", SqlDbType.VarChar, 20)
            sd.AddParamToCommand("@char_przed", opis_cur, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@char_po", opis_new, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@info", "Zmiana opisu", SqlDbType.VarChar, 3000)
            sd.AddParamToCommand("@user_id", Page.PageVars_User.UserData.UserID, SqlDbType.Int)
            sd.ExecuteNonQuery()

        Else
            lblErr.Text &= errmsg & "<BR>" & vbCrLf
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as UpdateOpis, for the user field with a 100-character parameter; only the new
    ''' value goes to the procedure, while the history row gets both.
    ''' </summary>
    Private Sub UpdateUzyt(ByVal sd As TELRIVEL.SqlData, ByVal uzyt_cur As String, ByVal uzyt_new As String)

        sd.CreateCommand("ws_srtrw_mod_uzyt")
        sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
        sd.AddParamToCommand("@uzyt_new", uzyt_new, SqlDbType.VarChar, 100)
        sd.AddParamToCommand("@errcode", 0, SqlDbType.Int, 4, ParameterDirection.InputOutput)
        sd.AddParamToCommand("@errmsg", "", SqlDbType.VarChar, 255, ParameterDirection.InputOutput)
        sd.ExecuteNonQuery()

        Dim errcode As Integer = WezInt(sd.SQLComm.Parameters("@errcode").Value, 0)
        Dim errmsg As String = WezStr(sd.SQLComm.Parameters("@errmsg").Value, "", 0)

        If errcode = 0 Then

            sd.CreateCommand("ws_srtrw_info_add")
            sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
            sd.AddParamToCommand("@typ_oper", "mnt_zmdan", SqlDbType.VarChar, 20)
            sd.AddParamToCommand("@char_przed", uzyt_cur, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@char_po", uzyt_new, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@info", "Zmiana użytkownika", SqlDbType.VarChar, 3000)
            sd.AddParamToCommand("@user_id", Page.PageVars_User.UserData.UserID, SqlDbType.Int)
            sd.ExecuteNonQuery()

        Else
            lblErr.Text &= errmsg & "<BR>" & vbCrLf
        End If

    End Sub

    ''' <summary>
    ''' Unlike UpdateOpis and UpdateUzyt, this passes the current number to the procedure as well as
    ''' the new one, both as 50-character parameters.
    ''' </summary>
    Private Sub UpdateFaktNo(ByVal sd As TELRIVEL.SqlData, ByVal fakno_cur As String, ByVal fakno_new As String)

        sd.CreateCommand("ws_srtrw_mod_fakt_nr")
        sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
        sd.AddParamToCommand("@fakt_nr_cur", fakno_cur, SqlDbType.VarChar, 50)
        sd.AddParamToCommand("@fakt_nr_new", fakno_new, SqlDbType.VarChar, 50)
        sd.AddParamToCommand("@errcode", 0, SqlDbType.Int, 4, ParameterDirection.InputOutput)
        sd.AddParamToCommand("@errmsg", "", SqlDbType.VarChar, 255, ParameterDirection.InputOutput)
        sd.ExecuteNonQuery()

        Dim errcode As Integer = WezInt(sd.SQLComm.Parameters("@errcode").Value, 0)
        Dim errmsg As String = WezStr(sd.SQLComm.Parameters("@errmsg").Value, "", 0)

        If errcode = 0 Then

            sd.CreateCommand("ws_srtrw_info_add")
            sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
            sd.AddParamToCommand("@typ_oper", "mnt_zmdan", SqlDbType.VarChar, 20)
            sd.AddParamToCommand("@char_przed", fakno_cur, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@char_po", fakno_new, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@info", "Zmiana nr faktury", SqlDbType.VarChar, 3000)
            sd.AddParamToCommand("@user_id", Page.PageVars_User.UserData.UserID, SqlDbType.Int)
            sd.ExecuteNonQuery()

        Else
            lblErr.Text &= errmsg & "<BR>" & vbCrLf
        End If

    End Sub

    ''' <summary>
    ''' Expects both dates already parsed by ibSave_Click; a current date in year 1900 comes from
    ''' that handler's "1900-01-01" fallback.
    ''' </summary>
    Private Sub UpdateFaktDt(ByVal sd As TELRIVEL.SqlData, ByVal fakdt_cur As Date, ByVal fakdt_new As Date)

        sd.CreateCommand("ws_srtrw_mod_fakt_dt")
        sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)

        ' Example: a record with no stored invoice date gives fakdt_cur 1900-01-01, so
        ' @fakt_dt_cur is sent as NULL.
        If fakdt_cur.Year = 1900 Then
            sd.AddParamToCommand("@fakt_dt_cur", DBNull.Value, SqlDbType.DateTime)
        Else
            sd.AddParamToCommand("@fakt_dt_cur", fakdt_cur, SqlDbType.DateTime)
        End If

        sd.AddParamToCommand("@fakt_dt_new", fakdt_new, SqlDbType.DateTime)
        sd.AddParamToCommand("@errcode", 0, SqlDbType.Int, 4, ParameterDirection.InputOutput)
        sd.AddParamToCommand("@errmsg", "", SqlDbType.VarChar, 255, ParameterDirection.InputOutput)
        sd.ExecuteNonQuery()

        Dim errcode As Integer = WezInt(sd.SQLComm.Parameters("@errcode").Value, 0)
        Dim errmsg As String = WezStr(sd.SQLComm.Parameters("@errmsg").Value, "", 0)

        If errcode = 0 Then

            sd.CreateCommand("ws_srtrw_info_add")
            sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
            sd.AddParamToCommand("@typ_oper", "mnt_zmdan", SqlDbType.VarChar, 20)
            ' ToShortDateString formats with the current thread culture, so the logged text
            ' follows the server's culture settings.
            sd.AddParamToCommand("@char_przed", fakdt_cur.ToShortDateString, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@char_po", fakdt_new.ToShortDateString, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@info", "Zmiana daty faktury", SqlDbType.VarChar, 3000)
            sd.AddParamToCommand("@user_id", Page.PageVars_User.UserData.UserID, SqlDbType.Int)
            sd.ExecuteNonQuery()

        Else
            lblErr.Text &= errmsg & "<BR>" & vbCrLf
        End If

    End Sub

    ''' <summary>
    ''' Counterpart of UpdateFaktNo for the producer: the current and new values both go to the
    ''' procedure, 100 characters each.
    ''' </summary>
    Private Sub UpdateProduc(ByVal sd As TELRIVEL.SqlData, ByVal produc_cur As String, ByVal produc_new As String)

        sd.CreateCommand("ws_srtrw_mod_producent")
        sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
        sd.AddParamToCommand("@producent_cur", produc_cur, SqlDbType.VarChar, 100)
        sd.AddParamToCommand("@producent_new", produc_new, SqlDbType.VarChar, 100)
        sd.AddParamToCommand("@errcode", 0, SqlDbType.Int, 4, ParameterDirection.InputOutput)
        sd.AddParamToCommand("@errmsg", "", SqlDbType.VarChar, 255, ParameterDirection.InputOutput)
        sd.ExecuteNonQuery()

        Dim errcode As Integer = WezInt(sd.SQLComm.Parameters("@errcode").Value, 0)
        Dim errmsg As String = WezStr(sd.SQLComm.Parameters("@errmsg").Value, "", 0)

        If errcode = 0 Then

            sd.CreateCommand("ws_srtrw_info_add")
            sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
            sd.AddParamToCommand("@typ_oper", "mnt_zmdan", SqlDbType.VarChar, 20)
            sd.AddParamToCommand("@char_przed", produc_cur, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@char_po", produc_new, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@info", "Zmiana producenta", SqlDbType.VarChar, 3000)
            sd.AddParamToCommand("@user_id", Page.PageVars_User.UserData.UserID, SqlDbType.Int)
            sd.ExecuteNonQuery()

        Else
            lblErr.Text &= errmsg & "<BR>" & vbCrLf
        End If

    End Sub

    ''' <summary>
    ''' Same as UpdateProduc, for the serial number.
    ''' </summary>
    Private Sub UpdateSerial(ByVal sd As TELRIVEL.SqlData, ByVal serial_cur As String, ByVal serial_new As String)

        sd.CreateCommand("ws_srtrw_mod_serial")
        sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
        sd.AddParamToCommand("@serial_no_cur", serial_cur, SqlDbType.VarChar, 100)
        sd.AddParamToCommand("@serial_no_new", serial_new, SqlDbType.VarChar, 100)
        sd.AddParamToCommand("@errcode", 0, SqlDbType.Int, 4, ParameterDirection.InputOutput)
        sd.AddParamToCommand("@errmsg", "", SqlDbType.VarChar, 255, ParameterDirection.InputOutput)
        sd.ExecuteNonQuery()

        Dim errcode As Integer = WezInt(sd.SQLComm.Parameters("@errcode").Value, 0)
        Dim errmsg As String = WezStr(sd.SQLComm.Parameters("@errmsg").Value, "", 0)

        If errcode = 0 Then

            sd.CreateCommand("ws_srtrw_info_add")
            sd.AddParamToCommand("@ID_sr", ID_sr, SqlDbType.Int)
            sd.AddParamToCommand("@typ_oper", "mnt_zmdan", SqlDbType.VarChar, 20)
            sd.AddParamToCommand("@char_przed", serial_cur, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@char_po", serial_new, SqlDbType.VarChar, 2000)
            sd.AddParamToCommand("@info", "Zmiana nr seryjnego", SqlDbType.VarChar, 3000)
            sd.AddParamToCommand("@user_id", Page.PageVars_User.UserData.UserID, SqlDbType.Int)
            sd.ExecuteNonQuery()

        Else
            lblErr.Text &= errmsg & "<BR>" & vbCrLf
        End If

    End Sub

#Region "Save data"
    Private Sub ibSave_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibSave.Click

        ' Cleared first because the Update methods append to it, and whether it is non-empty later
        ' decides the rollback.
        lblErr.Text = ""

        Dim datFakt_cur_err, datFakt_err As Boolean
        Dim sb As New System.Text.StringBuilder
        Dim datFakt_cur As Date

        Dim numFakt_cur As String = ViewState.Item("DNFAK")
        Dim Opis As String, numFakt As String, uzyt As String, datFakt_new As Date
        Dim producent_new As String, serial_new As String
        Dim opis_cur As String = ViewState.Item("DOPIS")
        Dim uzyt_cur As String = ViewState.Item("DUZYT")
        ' Parsed with the yyyy-MM-dd format; the "1900-01-01" argument is the fallback that
        ' UpdateFaktDt recognises by its year.
        datFakt_cur = WezDate(ViewState.Item("DDFAK"), datFakt_cur_err, "1900-01-01", "yyyy-MM-dd")
        Dim producent_cur As String = ViewState.Item("DPROD")
        Dim serial_cur As String = ViewState.Item("DSER")


        ' The lengths passed here match the VarChar sizes of the parameters these values later
        ' fill: 2000, 100, 50, 100 and 100.
        Opis = WezStr(tbOpis.Text, "", 2000)
        uzyt = WezStrCapitalized(tbUzyt.Text, "", 100)
        ' datFakt_err is set by this call and decides both the validation message below and
        ' whether the date update runs.
        datFakt_new = WezDate(tbDatFakt.Text, datFakt_err, "1900-01-01", "yyyy-MM-dd")
        numFakt = WezStr(tbNumFakt.Text, "", 50)
        producent_new = WezStrCapitalized(tbProduc.Text, "", 100)
        serial_new = WezStr(tbSerialNo.Text, "", 100)


        ' The date is validated only when the invoice number changes. Example: with the number
        ' unchanged and the date "abc", no message appears; the date update is skipped at the
        ' check further down, while other changes still save.
        If numFakt <> numFakt_cur Then

            If numFakt = String.Empty Then
                sb.Append("Brakuje numeru faktury!" + "<BR>" + vbCrLf)
            ElseIf datFakt_err Then
                sb.Append("Nieprawidłowa data!" + "<BR>" + vbCrLf)
            End If

        End If

        ' And binds tighter than Or, so this tests that exactly one of the two is filled: producer
        ' "X" with no serial fails, while both empty or both filled pass.
        If producent_new <> String.Empty And serial_new = String.Empty Or producent_new = String.Empty And serial_new <> String.Empty Then

            sb.Append("Musisz wpisać Producenta i Numer Seryjny!")

        End If

        ' Any validation message stops the save before a transaction is started.
        If sb.Length > 0 Then
            lblErr.Text = sb.ToString
            Exit Sub
        End If

        Dim sd As New TELRIVEL.SqlData

        ' Every Update call below gets this same sd, so their commands share this transaction.
        sd.BeginTran()

        ' Each field is sent only when its posted value differs from the ViewState original; when
        ' nothing differs, the empty transaction is still committed and the page redirects.
        If opis_cur <> Opis Then UpdateOpis(sd, opis_cur, Opis)
        If uzyt_cur <> uzyt Then UpdateUzyt(sd, uzyt_cur, uzyt)
        If numFakt_cur <> numFakt Then UpdateFaktNo(sd, numFakt_cur, numFakt)
        ' An unparseable new date is skipped rather than written.
        If datFakt_err = False Then
            If datFakt_new <> datFakt_cur Then UpdateFaktDt(sd, datFakt_cur, datFakt_new)
        End If
        If producent_cur <> producent_new Then UpdateProduc(sd, producent_cur, producent_new)
        If serial_cur <> serial_new Then UpdateSerial(sd, serial_cur, serial_new)

        ' A refused update rolls back the others too and leaves its message on the page.
        If lblErr.Text <> "" Then
            sd.RollbackTran()
            sd.Dispose()
            Exit Sub
        End If

        sd.CommitTran()
        sd.Dispose()
        sd = Nothing

        ' Reached only after the commit; after a rollback the page stays where it is, with lblErr
        ' showing the procedures' messages.
        Response.Redirect(WezUrl("OPT", False))

    End Sub
#End Region

End Class
