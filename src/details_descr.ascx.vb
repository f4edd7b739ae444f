' Shows the details of one record. On the first request it runs the ws_srtrw_info_details stored
' procedure once. The first row of its first result set fills the header labels, and the second
' result set is bound to gridEvents. gridEvents_ItemDataBound then formats each bound row. Both
' result sets come through one reader, so the labels must be read before the grid takes the reader
' over.
Imports system.web.ui
Imports system.web.ui.webcontrols
Imports system.web.ui.htmlcontrols

Public Class pelroren_control_details_descr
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
        ' Data is loaded only on the first request, and nothing is reloaded here on postbacks.
        If Not Page.IsPostBack Then
            Poukrywaj()
            WezDane()
        End If
    End Sub

    Private Sub Poukrywaj()


    End Sub


    Private Sub WezDane()

        'dane naglowka
        Dim SQLDB As New TELRIVEL.SqlData
        With SQLDB
            .CreateCommand("ws_srtrw_info_details")
            ' The ID parameter is converted by WezInt with 0 passed as the fallback value before
            ' being sent as @ID_sr.
            .AddParamToCommand("@ID_sr", TELRIVEL.FunkcjeWeb.WezInt(TELRIVEL.FunkcjeWeb.WezParam("ID", False, 0), 0), System.Data.SqlDbType.Int)
            .ExecuteDataReaderGlobal()


            ' Only the first row of the first result set feeds the header labels, and NextResult
            ' below skips any further rows there.
            .SQLDReader.Read()

            lblRodzaj.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("rodzaj_nazwa"), "", 0)
            lblKat.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("kateg_nazwa"), "", 0)
            lblLok.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("lokal_nazwa"), "", 0)
            lblDzial.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("dzial_nazwa"), "", 0)
            ' The name is HTML-encoded so that any markup in it is shown as text.
            lblNazwa.Text = Server.HtmlEncode(TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("nazwa"), "", 0))
            lblNumer.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("numer"), "", 0)
            lblDatWprow.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("data_pocz"), "", 0)
            lblWartPocz.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("wart_pocz"), "", 0)
            lblWartAkt.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("wart_akt"), "", 0)
            lblOpis.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("opis"), "", 0)
            lblUzyt.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("uzyt"), "", 0)

            lblNumFakt.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("fakt_nr"), "", 0)
            lblDatFakt.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("fakt_dt"), "", 0)
            lblProducent.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("producent"), "", 0)
            lblSerialNo.Text = TELRIVEL.FunkcjeWeb.WezStr(.SQLDReader("serial_no"), "", 0)

            ' Moves the same reader on to the second result set. All header fields must be read
            ' before this, because the first set's columns are no longer reachable afterwards.
            .SQLDReader.NextResult()
            ' The grid reads rows straight from the open reader during DataBind, so the connection
            ' is closed only after binding.
            gridEvents.DataSource = .SQLDReader
            gridEvents.DataBind()


            .CloseConnection()
            .Dispose()
        End With
        SQLDB = Nothing

    End Sub

    Private Sub gridEvents_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles gridEvents.ItemDataBound
        ' Header, footer and other item types carry no data record, so only data rows are
        ' formatted.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim DR As System.Data.Common.DbDataRecord
            ' Binding to a data reader makes each DataItem a DbDataRecord, which allows column
            ' access by name.
            DR = CType(e.Item.DataItem, System.Data.Common.DbDataRecord)

            Dim strPrzed, strPo As String
            strPrzed = ""
            strPo = ""

            ' Each flag adds its own before/after pair. With both flags set, the text part comes
            ' first and the decimal is appended, e.g. char_przed "A" and dec_przed 5 give "A5" in
            ' lblPrzed.
            If TELRIVEL.FunkcjeWeb.WezBool(DR("o_char"), False) Then
                strPrzed = strPrzed & TELRIVEL.FunkcjeWeb.WezStr(DR("char_przed"), "", 0)
                strPo = strPo & TELRIVEL.FunkcjeWeb.WezStr(DR("char_po"), "", 0)
            End If

            If TELRIVEL.FunkcjeWeb.WezBool(DR("o_dec"), False) Then
                strPrzed = strPrzed & TELRIVEL.FunkcjeWeb.WezDec(DR("dec_przed"), 0D)
                strPo = strPo & TELRIVEL.FunkcjeWeb.WezDec(DR("dec_po"), 0D)
            End If

            CType(e.Item.FindControl("lblPrzed"), System.Web.UI.WebControls.Label).Text = strPrzed
            CType(e.Item.FindControl("lblPo"), System.Web.UI.WebControls.Label).Text = strPo

            ' Hover highlighting is left to the client-side script function trh, called with 0 on
            ' entry and 1 on exit.
            e.Item.Attributes.Add("onmouseover", "trh(this,0);")
            e.Item.Attributes.Add("onmouseout", "trh(this,1);")
        End If

    End Sub

End Class
