' Runs a five-step wizard that creates a record through the stored procedure ws_srtrw_create. A
' category, a department and a location are each picked by clicking a row in a grid. Each pick
' rebinds its grid, and the grid's ItemDataBound handler stores the chosen row's name and ID in
' ViewState and sets the step flags St1OK to St3OK. The fourth step validates the text fields,
' copies them into ViewState and the summary labels, and sets St4OK. SetStage uses these flags to
' choose which panel to show, and the final click sends the stored values to the database.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI.WebControls
Imports TELRIVEL

Public Class pelroren_control_create
    Inherits TELRIVEL.BaseControl


    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        '
        InitializeComponent()
    End Sub


    #Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Each numbered tdStageN cell and panStageN panel belong together: SetStage lights up one pair
    ''' and disables or hides all the others.
    ''' </summary>
    Protected WithEvents panStage1 As System.Web.UI.WebControls.Panel
    Protected WithEvents tdStage1 As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdStage2 As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdStage3 As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents lbGoStage1 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lbGoStage2 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents panStage2 As System.Web.UI.WebControls.Panel
    Protected WithEvents panStage3 As System.Web.UI.WebControls.Panel
    Protected WithEvents tbSrNazwa As System.Web.UI.WebControls.TextBox
    Protected WithEvents tbSrDataPocz As System.Web.UI.WebControls.TextBox
    Protected WithEvents tbSrWartPocz As System.Web.UI.WebControls.TextBox
    Protected WithEvents tbSrWartAkt As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfSrWartAkt As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents reSrWartAkt As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents reSrWartPocz As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents rfSrWartPocz As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents tbSrUwagi As System.Web.UI.WebControls.TextBox
    Protected WithEvents lbGotoStage5 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents reSrDataPocz As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents rfSrDataPocz As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfSrNazwa As System.Web.UI.WebControls.RequiredFieldValidator
    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Protected WithEvents lbGoStage As System.Web.UI.WebControls.LinkButton

    Protected WithEvents lbGoStage3 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lbGoStage4 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents tdStage4 As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents panStage4 As System.Web.UI.WebControls.Panel
    Protected WithEvents lblPodsDzial As System.Web.UI.WebControls.Label
    Protected WithEvents lblPodsNazwa As System.Web.UI.WebControls.Label
    Protected WithEvents lblPodsDataWprow As System.Web.UI.WebControls.Label
    Protected WithEvents lblPodsWartPocz As System.Web.UI.WebControls.Label
    Protected WithEvents lblPodsUwagi As System.Web.UI.WebControls.Label
    Protected WithEvents lbSrCrFinal As System.Web.UI.WebControls.LinkButton

#End Region


    ''' <summary>
    ''' Loading and first binding happen only on the first request; on postbacks the grids, the
    ''' dropdown and the ViewState keys carry the wizard's state.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        If Not Page.IsPostBack Then
            WezDane()
            Poukrywaj()
        End If
    End Sub

    ''' <summary>
    ''' Opens the wizard at its first step and wires client-side script that uses the generated
    ''' ClientIDs, which are only final once the control is in the page tree.
    ''' </summary>
    Private Sub Poukrywaj()
        SetStage()
        ' Passes the invoice date box's client ID to the calendar popup.
        hlKal1.NavigateURL = "javascript:openWin('../kalendarz.aspx?fid=" & tbSrFaktDt.ClientID & "',300,300);"
        ' Calls the client function PrzepiszProduc with the dropdown's and the producer text box's
        ' client IDs whenever the selection changes.
        dlSrProducPodp.Attributes("onChange") = "PrzepiszProduc('" & dlSrProducPodp.ClientID & "','" & tbSrProduc.ClientID & "');"
    End Sub

    Private Sub WezTyp()
        Dim sTyp As String = WezStr(rblTYP.SelectedValue)
        If sTyp = "p" Then
            ViewState("RodzName") = "Przedmiot niskocenny"
            ViewState("Rodz") = "p"
        Else
            ViewState("RodzName") = "Środek trwały"
            ViewState("Rodz") = "s"
        End If
    End Sub

    Protected WithEvents lblWybKat As System.Web.UI.WebControls.Label
    Protected WithEvents lblErr As System.Web.UI.WebControls.Label
    Protected WithEvents gridKat As System.Web.UI.WebControls.DataGrid

    ''' <summary>
    ''' The stored index is set before DataBind so that the matching row binds as SelectedItem and
    ''' gridKat_ItemDataBound can capture it; -1 leaves the grid with no selection.
    ''' </summary>
    Private Sub WezKateg()
        gridKat.SelectedIndex = WezInt(ViewState("KATSELID"), -1)
        With New SqlData
            .CreateCommand("ws_srtrw_slow_kateg_list")
            gridKat.DataSource = .ExecuteDataReader
            gridKat.DataBind()
            .CloseConnection()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Fills the producer dropdown with one item per "producent" value, using the value as both its
    ''' text and its value.
    ''' </summary>
    Private Sub WezProduc()
        With New SqlData
            .CreateCommand("ws_srtrw_producenci")
            dlSrProducPodp.DataSource = .ExecuteDataReader
            dlSrProducPodp.DataTextField = "producent"
            dlSrProducPodp.DataValueField = "producent"
            dlSrProducPodp.DataBind()
            .Dispose()
        End With
        ' The blank first entry is added after DataBind, because binding replaces the list's items
        ' and would drop an entry inserted earlier.
        dlSrProducPodp.Items.Insert(0, New ListItem("", ""))
    End Sub

    Protected WithEvents lblWybDzial As System.Web.UI.WebControls.Label
    Protected WithEvents gridDzial As System.Web.UI.WebControls.DataGrid
    Protected WithEvents tbSrFaktNo As System.Web.UI.WebControls.TextBox
    Protected WithEvents tbSrFaktDt As System.Web.UI.WebControls.TextBox
    Protected WithEvents reSrFaktDt As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents tbSrProduc As System.Web.UI.WebControls.TextBox
    Protected WithEvents tbSrSerial As System.Web.UI.WebControls.TextBox
    Protected WithEvents dlSrProducPodp As System.Web.UI.WebControls.DropDownList

    ''' <summary>
    ''' Works like WezKateg: restoring DZSELID before binding lets gridDzial_ItemDataBound see the
    ''' selected department again.
    ''' </summary>
    Private Sub WezDzialy()
        gridDzial.SelectedIndex = WezInt(ViewState("DZSELID"), -1)
        With New SqlData
            .CreateCommand("ws_firma_struct_dzial_listuj")
            gridDzial.DataSource = .ExecuteDataReader
            gridDzial.DataBind()
            .Dispose()
        End With
    End Sub

    Protected WithEvents lblPodsWartAkt As System.Web.UI.WebControls.Label
    Protected WithEvents lblPodsFaktNo As System.Web.UI.WebControls.Label
    Protected WithEvents lblPodsFaktDt As System.Web.UI.WebControls.Label
    Protected WithEvents lblPodsProduc As System.Web.UI.WebControls.Label
    Protected WithEvents lblPodsSerial As System.Web.UI.WebControls.Label


    Protected WithEvents rblTYP As System.Web.UI.WebControls.RadioButtonList

    ''' <summary>
    ''' Works like WezKateg: LOKSELID is restored before binding so gridLok_ItemDataBound can record
    ''' the chosen location.
    ''' </summary>
    Private Sub WezLokale()
        gridLok.SelectedIndex = WezInt(ViewState("LOKSELID"), -1)
        With New SqlData
            .CreateCommand("ws_firma_struct_lokal_listuj")
            gridLok.DataSource = .ExecuteDataReader
            gridLok.DataBind()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Binds every list the wizard needs, sets the kind from the radio list's initial value, and
    ''' pre-fills the start date with today in year-month-day form with dashes.
    ''' </summary>
    Private Sub WezDane()
        WezKateg()
        WezTyp()
        WezDzialy()
        WezLokale()
        WezProduc()
        tbSrDataPocz.Text = String.Format("{0:yyyy-MM-dd}", Date.Now())
    End Sub

    ''' <summary>
    ''' Resets every step to disabled, unhighlighted and hidden, clears the error label, and then
    ''' shows the panel after the given level if that level's flag is set. Otherwise it recurses one
    ''' level lower. For example, SetStage(3) with St3OK false but St2OK true calls SetStage(2) and
    ''' shows panStage3. Level 0 needs no flag and always shows panStage1. A level outside 0 to 4
    ''' leaves every panel hidden.
    ''' </summary>
    Private Sub SetStage(Optional ByVal level As Integer = 0)
        tdStage1.Disabled = True
        tdStage2.Disabled = True
        tdStage3.Disabled = True
        tdStage4.Disabled = True
        tdStage5.Disabled = True

        tdStage1.Attributes("class") = "TABBORD"
        tdStage2.Attributes("class") = "TABBORD"
        tdStage3.Attributes("class") = "TABBORD"
        tdStage4.Attributes("class") = "TABBORD"
        tdStage5.Attributes("class") = "TABBORD"

        panStage1.Visible = False
        panStage2.Visible = False
        panStage3.Visible = False
        panStage4.Visible = False
        panStage5.Visible = False

        lblErr.Text = ""
        lblErr.Visible = False

        Select Case level
            Case 4
                If Not WezBool(ViewState("St4OK")) Then
                    SetStage(3)
                    Exit Sub
                End If
                tdStage5.Disabled = False
                tdStage5.Attributes("class") = "ROWHIGH"
                panStage5.Visible = True
                Exit Sub
            Case 3
                If Not WezBool(ViewState("St3OK")) Then
                    SetStage(2)
                    Exit Sub
                End If
                tdStage4.Disabled = False
                tdStage4.Attributes("class") = "ROWHIGH"
                panStage4.Visible = True
                Exit Sub
            Case 2
                If Not WezBool(ViewState("St2OK")) Then
                    SetStage(1)
                    Exit Sub
                End If
                tdStage3.Disabled = False
                tdStage3.Attributes("class") = "ROWHIGH"
                panStage3.Visible = True
                Exit Sub
            Case 1
                If Not WezBool(ViewState("St1OK")) Then
                    SetStage(0)
                    Exit Sub
                End If
                tdStage2.Disabled = False
                tdStage2.Attributes("class") = "ROWHIGH"
                panStage2.Visible = True
                Exit Sub
            Case 0
                tdStage1.Disabled = False
                tdStage1.Attributes("class") = "ROWHIGH"
                panStage1.Visible = True
                Exit Sub
        End Select
    End Sub

    Private Sub lbGoStage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbGoStage1.Click
        SetStage()
    End Sub

    Private Sub lbGoStage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbGoStage2.Click
        SetStage(1)
    End Sub

    Private Sub lbGoStage3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbGoStage3.Click
        SetStage(2)
    End Sub

    ''' <summary>
    ''' Clears St4OK before validating, so an invalid submit also blocks lbGoStage5 from reopening a
    ''' summary built from older input.
    ''' </summary>
    Private Sub lbGotoStage5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbGotoStage5.Click
        ViewState("St4OK") = False

        If Not Page.IsValid Then Exit Sub

        ViewState("St4OK") = True

        ' Every value the final insert uses is frozen here into ViewState, so later edits to the
        ' text boxes do not reach the database unless this step is run again. Free text is
        ' HTML-encoded only for display; the raw value stays in ViewState.
        lblPodsRodzaj.Text = ViewState("RodzName")
        lblPodsKat.Text = HttpUtility.HtmlEncode(CStr(ViewState("WybKatName")))
        lblPodsDzial.Text = HttpUtility.HtmlEncode(CStr(ViewState("DzialNaz")))
        lblPodsLokal.Text = HttpUtility.HtmlEncode(CStr(ViewState("LokNaz")))
        ViewState("Nazwa") = WezStrCapitalized(tbSrNazwa.Text)
        lblPodsNazwa.Text = HttpUtility.HtmlEncode(CStr(ViewState("Nazwa")))
        ViewState("DWprow") = WezDate(tbSrDataPocz.Text)
        lblPodsDataWprow.Text = ViewState("DWprow")
        ' Math.Round uses its default to-even midpoint rule, so an entry of 2.125 is stored as
        ' 2.12 and an entry of 12.3456 as 12.35.
        ViewState("WPocz") = Math.Round(WezDec(tbSrWartPocz.Text), 2)
        lblPodsWartPocz.Text = ViewState("WPocz")
        ViewState("WAkt") = Math.Round(WezDec(tbSrWartAkt.Text), 2)
        lblPodsWartAkt.Text = ViewState("WAkt")
        ViewState("Opis") = WezStr(tbSrUwagi.Text, "", 2000)
        lblPodsUwagi.Text = HttpUtility.HtmlEncode(CStr(ViewState("Opis")))
        ViewState("Uzyt") = WezStrCapitalized(tbSrUzyt.Text, , 100)
        lblPodsUzyt.Text = HttpUtility.HtmlEncode(CStr(ViewState("Uzyt")))

        ViewState("FaktNo") = WezStr(tbSrFaktNo.Text, , 50)
        lblPodsFaktNo.Text = HttpUtility.HtmlEncode(CStr(ViewState("FaktNo")))
        ' The production year is always sent as 0, because this form has no field for it.
        ViewState("RokProd") = 0

        Dim datFakt_err As Boolean
        ViewState("FaktDt") = WezDate(tbSrFaktDt.Text, datFakt_err)
        ' The invoice date label is only refreshed when WezDate reports no error through
        ' datFakt_err; otherwise it keeps whatever text it had before.
        If Not datFakt_err Then
            lblPodsFaktDt.Text = String.Format("{0:yyyy-MM-dd}", ViewState("FaktDt"))
        End If

        ViewState("Produc") = WezStrCapitalized(tbSrProduc.Text, , 100)

        lblPodsProduc.Text = HttpUtility.HtmlEncode(CStr(ViewState("Produc")))

        ViewState("Serial") = WezStr(tbSrSerial.Text, , 100)

        lblPodsSerial.Text = HttpUtility.HtmlEncode(CStr(ViewState("Serial")))


        ' Going through SetStage rechecks St4OK, which was just set, and shows the summary panel.
        SetStage(4)


    End Sub


    Private Sub lbGoStage4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbGoStage4.Click
        ' Reopens the fourth step only when a location has been chosen; the If relies on the
        ' ViewState value converting to Boolean.
        If ViewState("St3OK") Then SetStage(3)
    End Sub

    ''' <summary>
    ''' Sends the values frozen by lbGotoStage5_Click, together with the current user's ID and
    ''' surname, to ws_srtrw_create. The new record's ID and an error message come back through
    ''' InputOutput parameters.
    ''' </summary>
    Private Sub lbSrCrFinal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbSrCrFinal.Click
        Dim errcode As Integer
        Dim errmsg As String
        Dim srid As Integer
        With New SqlData
            .CreateCommand("ws_srtrw_create")
            .AddParamToCommand("@typ", ViewState("Rodz"), SqlDbType.Char, 1)
            .AddParamToCommand("@nazwa", ViewState("Nazwa"), SqlDbType.VarChar, 300)
            .AddParamToCommand("@ID_kateg", ViewState("WybKat"), SqlDbType.Int)
            .AddParamToCommand("@ID_dzialu", ViewState("Dzial"), SqlDbType.Int)
            .AddParamToCommand("@ID_lokalu", ViewState("Lok"), SqlDbType.Int)
            .AddParamToCommand("@wart_pocz", ViewState("WPocz"), SqlDbType.Decimal)
            .AddParamToCommand("@data_pocz", ViewState("DWprow"), SqlDbType.DateTime)
            .AddParamToCommand("@wart_akt", ViewState("WAkt"), SqlDbType.Decimal)
            .AddParamToCommand("@opis", ViewState("Opis"), SqlDbType.VarChar, 2000)
            ' The user field goes through WezStrDBNull rather than being passed as it stands like
            ' the other strings.
            .AddParamToCommand("@uzyt", WezStrDBNull(ViewState("Uzyt")), SqlDbType.VarChar, 100)
            .AddParamToCommand("@rok_prod", ViewState("RokProd"), SqlDbType.Int)
            .AddParamToCommand("@fakt_nr", ViewState("FaktNo"), SqlDbType.VarChar, 50)
            .AddParamToCommand("@fakt_dt", ViewState("FaktDt"), SqlDbType.DateTime)
            .AddParamToCommand("@serial_no", ViewState("Serial"), SqlDbType.VarChar, 100)
            .AddParamToCommand("@producent", ViewState("Produc"), SqlDbType.VarChar, 100)

            .AddParamToCommand("@user_id", Page.PageVars_User.UserData.UserID, SqlDbType.Int)
            .AddParamToCommand("@user_id_log", Page.PageVars_User.UserData.Surname, SqlDbType.VarChar, 50)

            .AddParamToCommand("@ID_sr", 0, SqlDbType.Int, 4, ParameterDirection.InputOutput)
            .AddParamToCommand("@errcode", 0, SqlDbType.Int, 4, ParameterDirection.InputOutput)
            .AddParamToCommand("@errmsg", "", SqlDbType.VarChar, 255, ParameterDirection.InputOutput)
            .ExecuteNonQuery()
            ' The output values are read after ExecuteNonQuery and before the connection is
            ' closed.
            srid = WezInt(.SQLComm.Parameters("@ID_sr").Value)
            errcode = WezInt(.SQLComm.Parameters("@errcode").Value)
            errmsg = WezStr(.SQLComm.Parameters("@errmsg").Value)
            .CloseConnection()
            .Dispose()
        End With

        ' A positive ID counts as success and redirects to the new record's details page; any
        ' other value shows the procedure's error message on the current step.
        If srid > 0 Then
            Response.Redirect("details.aspx?ID=" & srid)
        Else
            lblErr.Text = errmsg
            lblErr.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Clears the step flag and the label first, so that if rebinding finds no selected row, the
    ''' step stays incomplete. Rebinding with the clicked index makes gridKat_ItemDataBound set
    ''' St1OK again and store the chosen category.
    ''' </summary>
    Private Sub gridKat_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles gridKat.ItemCommand
        ViewState("St1OK") = False
        lblWybKat.Text = ""
        ViewState("KATSELID") = e.Item.ItemIndex
        WezKateg()
        ' Header and footer rows report an ItemIndex of -1, so a command from them moves no step.
        If e.Item.ItemIndex >= 0 Then SetStage(1)
    End Sub

    Private Sub gridKat_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles gridKat.ItemDataBound
        If e.Item.ItemType = ListItemType.SelectedItem Then
            Dim row As System.Data.IDataRecord
            row = e.Item.DataItem
            ViewState("St1OK") = True
            ViewState("WybKatName") = WezStr(row("nazwa"))
            ViewState("WybKat") = WezStr(row("ID_kateg"))
            lblWybKat.Text = HttpUtility.HtmlEncode(CStr(ViewState("WybKatName")))
        End If
    End Sub

    ''' <summary>
    ''' Follows the same clear-store-rebind order as gridKat_ItemCommand, so gridDzial_ItemDataBound
    ''' sets St2OK and moves the wizard to the location step.
    ''' </summary>
    Private Sub gridDzial_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles gridDzial.ItemCommand
        ViewState("St2OK") = False
        lblWybDzial.Text = ""
        ViewState("DZSELID") = e.Item.ItemIndex
        WezDzialy()
        If e.Item.ItemIndex >= 0 Then SetStage(2)
    End Sub

    Private Sub gridDzial_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles gridDzial.ItemDataBound
        Dim row As System.Data.IDataRecord = e.Item.DataItem
        Select Case e.Item.ItemType
            ' Header and footer rows have no data record, so only data rows get their link text
            ' built.
            Case ListItemType.Item, ListItemType.AlternatingItem, ListItemType.SelectedItem
                Dim prefx As String = ""
                ' Indents by depth: "poziom" 2 gives "---- " before the name, and 0 gives just a
                ' leading space.
                For i As Integer = 1 To WezInt(row("poziom"))
                    prefx &= "--"
                Next
                CType(e.Item.FindControl("lbDzial"), LinkButton).Text = prefx & " " & WezStr(row("nazwa"))
        End Select

        ' The selected department's name is shown on the summary and its ID is sent as @ID_dzialu.
        If e.Item.ItemType = ListItemType.SelectedItem Then
            ViewState("St2OK") = True
            ViewState("DzialNaz") = WezStr(row("nazwa"))
            ViewState("Dzial") = WezInt(row("ID_dzialu"))
            lblWybDzial.Text = HttpUtility.HtmlEncode(CStr(ViewState("DzialNaz")))
        End If


    End Sub

    ''' <summary>
    ''' Same pattern for locations: the rebind lets gridLok_ItemDataBound set St3OK before
    ''' SetStage(3) opens the fourth step.
    ''' </summary>
    Private Sub gridLok_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles gridLok.ItemCommand
        ViewState("St3OK") = False
        lblWybLok.Text = ""
        ViewState("LOKSELID") = e.Item.ItemIndex
        WezLokale()
        If e.Item.ItemIndex >= 0 Then SetStage(3)
    End Sub

    Private Sub gridLok_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles gridLok.ItemDataBound
        Dim row As System.data.idatarecord = e.Item.DataItem
        Select Case e.Item.ItemType
            Case ListItemType.Item, ListItemType.AlternatingItem, ListItemType.SelectedItem
                Dim prefx As String = ""
                ' Builds the same "--"-per-level indentation as the department grid, using the
                ' location row's "poziom".
                For i As Integer = 1 To WezInt(row("poziom"))
                    prefx &= "--"
                Next
                CType(e.Item.FindControl("lbLok"), LinkButton).Text = prefx & " " & WezStr(row("nazwa"))
        End Select

        ' The selected location's name feeds the summary and its "ID_lokalu" becomes @ID_lokalu.
        If e.Item.ItemType = ListItemType.SelectedItem Then
            ViewState("St3OK") = True
            ViewState("LokNaz") = WezStr(row("nazwa"))
            ViewState("Lok") = WezInt(row("ID_lokalu"))
            lblWybLok.Text = HttpUtility.HtmlEncode(CStr(ViewState("LokNaz")))
        End If
    End Sub

    Private Sub lbGoStage5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbGoStage5.Click
        ' Reopens the summary only after a successful validation in lbGotoStage5_Click has set
        ' St4OK.
        If ViewState("St4OK") Then SetStage(4)
    End Sub

    Protected WithEvents lbGoStage5 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lblWybLok As System.Web.UI.WebControls.Label
    Protected WithEvents gridLok As System.Web.UI.WebControls.DataGrid
    Protected WithEvents panStage5 As System.Web.UI.WebControls.Panel
    Protected WithEvents tdStage5 As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents lblPodsKat As System.Web.UI.WebControls.Label
    Protected WithEvents lblPodsRodzaj As System.Web.UI.WebControls.Label
    Protected WithEvents lblPodsLokal As System.Web.UI.WebControls.Label

    Private Sub rblTYP_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rblTYP.SelectedIndexChanged
        WezTyp()
    End Sub

    Protected WithEvents hlKal1 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents tbSrUzyt As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblPodsUzyt As System.Web.UI.WebControls.Label
End Class
