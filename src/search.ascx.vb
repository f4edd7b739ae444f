' Builds the search form control and runs only on the first request. It writes a script fragment
' that binds global JavaScript variables to the rendered client IDs of the form fields. It points
' the two calendar links at a popup for the date boxes, and fills the dropdowns from stored
' procedures. The variable suffixes (RO, KA, ST, NU, NA, DZ, DA, LO, LA, OP, OS, OE) are the same
' as the request parameter names that search_query.aspx.vb reads.
Imports TELRIVEL

Public Class pelroren_control_search    : Inherits BaseControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents dlSrchTyp As System.Web.UI.WebControls.DropDownList
    Protected WithEvents dlSrchKat As System.Web.UI.WebControls.DropDownList
    Protected WithEvents dlStan As System.Web.UI.WebControls.DropDownList
    Protected WithEvents hlGo As System.Web.UI.WebControls.HyperLink
    Protected WithEvents tbSrchKod As System.Web.UI.WebControls.TextBox
    Protected WithEvents reKod As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents tbSrchNaz As System.Web.UI.WebControls.TextBox
    Protected WithEvents dlSrchDzial As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cbPodDzialy As System.Web.UI.WebControls.CheckBox
    Protected WithEvents dlSrchLokal As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cbPodLokal As System.Web.UI.WebControls.CheckBox
    Protected WithEvents dlSrchOper As System.Web.UI.WebControls.DropDownList
    Protected WithEvents tbOperDataStart As System.Web.UI.WebControls.TextBox
    Protected WithEvents hlKal1 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents tbOperDataStop As System.Web.UI.WebControls.TextBox
    Protected WithEvents hlKal2 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents litInit As System.Web.UI.WebControls.Literal
    Protected WithEvents dlOType As System.Web.UI.WebControls.DropDownList

    'Required by the Web Form Designer.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs setup only on the first request. On a postback the tree lists would get their items
        ' appended a second time, because they are filled with Items.Add rather than DataBind.
        If Not Page.IsPostBack Then
            ShowJSInit()
            Poukrywaj()
            WezDanePocz()
        End If
    End Sub

    ''' <summary>
    ''' Uses ClientID rather than the server IDs because the naming container prefixes the rendered
    ''' element IDs, so getElementById needs the rendered form.
    ''' </summary>
    Private Sub ShowJSInit()
        Dim res As String = ""
        ' F_OUTPUT refers to the output-type list, which matches the query page's "output"
        ' parameter, where "xls" selects the Excel download.
        res &= "F_OUTPUT = document.getElementById('" & dlOType.ClientID & "');" & vbCrLf
        res &= "F_RO = document.getElementById('" & dlSrchTyp.ClientID & "');" & vbCrLf
        res &= "F_KA = document.getElementById('" & dlSrchKat.ClientID & "');" & vbCrLf
        res &= "F_ST = document.getElementById('" & dlStan.ClientID & "');" & vbCrLf
        res &= "F_NU = document.getElementById('" & tbSrchKod.ClientID & "');" & vbCrLf
        res &= "F_NA = document.getElementById('" & tbSrchNaz.ClientID & "');" & vbCrLf

        res &= "F_DZ = document.getElementById('" & dlSrchDzial.ClientID & "');" & vbCrLf
        res &= "F_DA = document.getElementById('" & cbPodDzialy.ClientID & "');" & vbCrLf
        res &= "F_LO = document.getElementById('" & dlSrchLokal.ClientID & "');" & vbCrLf
        res &= "F_LA = document.getElementById('" & cbPodLokal.ClientID & "');" & vbCrLf
        res &= "F_OP = document.getElementById('" & dlSrchOper.ClientID & "');" & vbCrLf
        res &= "F_OS = document.getElementById('" & tbOperDataStart.ClientID & "');" & vbCrLf
        res &= "F_OE = document.getElementById('" & tbOperDataStop.ClientID & "');" & vbCrLf

        ' The text goes out verbatim as a run of statements, one per line, and the leading line
        ' break separates the first statement from whatever comes before it.
        Me.litInit.Text = vbCrLf & res
    End Sub

    Private Sub Poukrywaj()
        ' Passes the target text box's ClientID to the calendar page as fid, so each link is tied
        ' to its own date field.
        Me.hlKal1.NavigateUrl = "javascript:openWin('../kalendarz.aspx?fid=" & Me.tbOperDataStart.ClientID & "',240,210,'');"
        Me.hlKal2.NavigateUrl = "javascript:openWin('../kalendarz.aspx?fid=" & Me.tbOperDataStop.ClientID & "',240,210,'');"
    End Sub

    ''' <summary>
    ''' Reuses one SqlData object for five commands. The first three lists are data-bound directly,
    ''' and the two tree lists are read row by row to build indented labels.
    ''' </summary>
    Private Sub WezDanePocz()
        Dim sql As New SqlData

        sql.CreateCommand("ws_srtrw_slow_typ_list")
        Me.dlSrchTyp.DataSource = sql.ExecuteDataReader
        Me.dlSrchTyp.DataTextField = "nazwa"
        Me.dlSrchTyp.DataValueField = "typ"
        Me.dlSrchTyp.DataBind()
        ' Inserts the blank item after DataBind, because binding rebuilds the item list. The blank
        ' item becomes the default, and the query page turns an empty value into "no filter".
        Me.dlSrchTyp.Items.Insert(0, New System.Web.UI.WebControls.ListItem("", ""))

        sql.CreateCommand("ws_srtrw_slow_oper_list")
        Me.dlSrchOper.DataSource = sql.ExecuteDataReader
        Me.dlSrchOper.DataTextField = "nazwa"
        Me.dlSrchOper.DataValueField = "oper"
        Me.dlSrchOper.DataBind()
        Me.dlSrchOper.Items.Insert(0, New System.Web.UI.WebControls.ListItem("", ""))

        sql.CreateCommand("ws_srtrw_slow_kateg_list")
        Me.dlSrchKat.DataSource = sql.ExecuteDataReader
        Me.dlSrchKat.DataTextField = "nazwa"
        Me.dlSrchKat.DataValueField = "ID_kateg"
        Me.dlSrchKat.DataBind()
        Me.dlSrchKat.Items.Insert(0, New System.Web.UI.WebControls.ListItem("", ""))

        sql.CreateCommand("ws_firma_struct_dzial_listuj")
        sql.ExecuteDataReaderGlobal()
        ' If the reader is Nothing, the list stays completely empty, with not even the blank item.
        If Not IsNothing(sql.SQLDReader) Then
            Me.dlSrchDzial.Items.Add(New System.Web.UI.WebControls.ListItem("", ""))
            Dim sk, kod_nazwa As String
            While sql.SQLDReader.Read()
                ' The item value is the tree path, and the query page uses it as a pattern, adding
                ' "%" when the sub-items checkbox is ticked.
                sk = WezStr(sql.SQLDReader.Item("drzewko"))
                ' Indents the label according to the row's level, so the flat list shows the
                ' hierarchy in the order the procedure returns it.
                kod_nazwa = PowtorzZnak(WezInt(sql.SQLDReader.Item("poziom")), "--") & WezStr(sql.SQLDReader.Item("nazwa"))
                Me.dlSrchDzial.Items.Add(New System.Web.UI.WebControls.ListItem(kod_nazwa, sk))
            End While
        End If

        sql.CreateCommand("ws_firma_struct_lokal_listuj")
        sql.ExecuteDataReaderGlobal()
        If Not IsNothing(sql.SQLDReader) Then
            Me.dlSrchLokal.Items.Add(New System.Web.UI.WebControls.ListItem("", ""))
            Dim sk, kod_nazwa As String
            While sql.SQLDReader.Read()
                sk = WezStr(sql.SQLDReader.Item("drzewko"))
                kod_nazwa = PowtorzZnak(WezInt(sql.SQLDReader.Item("poziom")), "--") & WezStr(sql.SQLDReader.Item("nazwa"))
                Me.dlSrchLokal.Items.Add(New System.Web.UI.WebControls.ListItem(kod_nazwa, sk))
            End While
        End If
        ' Disposed only after all five commands, once every reader has been consumed by binding or
        ' by the loops above.
        sql.Dispose()
        sql = Nothing
    End Sub
End Class
