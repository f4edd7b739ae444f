' Shows one record chosen by the ID query parameter. A stored procedure supplies the record's name
' and its opened and hasnum flags, and the page redirects to the site root when no row is found.
' It then builds a breadcrumb menu and a tab menu filtered by the user's credentials. Finally it
' loads the user control for the selected tab into mainHolder and passes the flags on.
Imports TELRIVEL.FunkcjeWeb

Public Class pelroren_form_details
    Inherits TELRIVEL.BasePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents mainHolder As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents DataList1 As System.Web.UI.WebControls.DataList
    Protected WithEvents stopka As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents naglowek As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents Datalist2 As System.Web.UI.WebControls.DataList


    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' These fields are reset on each load and are filled only by the database lookup, so they stay
    ''' False when that lookup is skipped.
    ''' </summary>
    Dim opened As Boolean = False
    Dim hasnum As Boolean = False

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objID As Integer = WezInt(WezParam("ID", False, 0), 0)
        Dim nazwa As String

        ' When ViewState "BYLO" holds true, the stored procedure is not called.
        Dim obj_selected As Boolean = WezBool(Me.ViewState("BYLO"), False)

        opened = False
        hasnum = False
        If Not obj_selected Then
            Dim sd As New TELRIVEL.SqlData
            sd.CreateCommand("ws_srtrw_info_quick")
            sd.AddParamToCommand("@ID_sr", objID, SqlDbType.Int)
            sd.ExecuteDataReaderGlobal()

            ' If the reader is Nothing or returns no row, obj_selected stays False and the page
            ' redirects below.
            If Not IsNothing(sd.SQLDReader) AndAlso sd.SQLDReader.Read() Then
                nazwa = WezStr(sd.SQLDReader("nazwa"), "", 0)
                opened = WezBool(sd.SQLDReader("opened"), False)
                hasnum = WezBool(sd.SQLDReader("hasnum"), False)
                obj_selected = True
            End If
        End If

        ' Redirect ends the response here, so later code never runs without a looked-up name.
        If Not obj_selected Then
            Response.Redirect("./")
        End If


        Dim datalist_sel As Integer
        Dim menu As New ArrayList()
        menu.Add("<A HREF='./search.aspx'>Wyszukiwanie</A>")
        ' The record name comes from the database and is HTML-encoded before it goes into markup.
        menu.Add("<A HREF='./details.aspx?ID=" & objID & "'>" & Server.HtmlEncode(nazwa) & "</A>")
        Me.DataList1.DataSource = menu
        Me.DataList1.DataBind()
        ' Index 1 highlights the record's own entry rather than the search link.
        Me.DataList1.SelectedIndex = 1

        ' Each tab is one bit. Description is always on, so a user with only "modify" gets opt 5.
        Dim opt As Integer = 1 '1 - opis, 2 - funkcje,4-modify
        If SprCredential("funkcje") Then opt += 2
        If SprCredential("modify") Then opt += 4

        Dim nazwy As New ArrayList
        nazwy.Add("Opis")
        nazwy.Add("Funkcje")
        ' The third tab name exists only for opened records, so bit 4 adds no tab otherwise.
        If opened Then
            nazwy.Add("Modyfikuj dane")
        End If


        menu = New ArrayList
        Dim j As Integer
        Dim loaded_tab As Integer = -1
        Dim datalist2_sel As Integer = -1

        datalist_sel = WezInt(WezParam("OPT", False, 0), 1)

        For j = 0 To nazwy.Count - 1
            ' Tests bit j of opt. With opt 5, tabs 0 and 2 pass and tab 1 is skipped.
            If opt And 2 ^ j Then
                menu.Add("<A HREF='" & WezUrl("OPT,FOPT", True) & "OPT=" & 2 ^ j & "'>" & nazwy(j) & "</A>")
                ' OPT holds the tab's bit value, not its position. With opt 5 and an opened
                ' record, OPT=4 gives loaded_tab 2 and datalist2_sel 1.
                If datalist_sel = 2 ^ j Then
                    loaded_tab = j
                    datalist2_sel = menu.Count - 1
                End If
            End If
        Next
        Datalist2.DataSource = menu
        Datalist2.DataBind()
        ' If OPT matches no shown tab, the index stays -1, so no tab is highlighted and no control
        ' is loaded.
        Datalist2.SelectedIndex = datalist2_sel
        nazwy = Nothing
        menu = Nothing
        Select Case loaded_tab
            Case 2
                Dim ctrl2 As pelroren_control_details_modify = CType(LoadControl("details_modify.ascx"), pelroren_control_details_modify)
                ctrl2.hasnum = hasnum
                ctrl2.isopened = opened
                Me.mainHolder.Controls.Add(ctrl2)

                ctrl2 = Nothing
            Case 1
                Dim ctrl1 As pelroren_control_details_func = CType(LoadControl("details_func.ascx"), pelroren_control_details_func)
                ctrl1.objID = objID
                ctrl1.hasnum = hasnum
                ctrl1.isopened = opened
                Me.mainHolder.Controls.Add(ctrl1)
                ctrl1 = Nothing
            Case 0
                Me.mainHolder.Controls.Add(Page.LoadControl("details_descr.ascx"))
        End Select

    End Sub


End Class
