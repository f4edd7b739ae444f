' Builds an inventory report filter from three cascading drop-down lists (equipment type,
' location, department) and opens a print window for the chosen filter. On first load WezPoczatek
' fills the type list. Choosing a type fills the locations from a stored procedure, and choosing a
' location fills the departments using both the type and the location. Each change disables the
' lists below it and hides the print button until a non-blank choice returns data. The print
' button writes a script that opens details_prn.aspx with the three selections in the query
' string.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TELRIVEL

Partial Class pelroren_control_reports_inventory
    Inherits TELRIVEL.BaseControl

#Region "kod autogenerowany formularza"
    Private designerPlaceholderDeclaration As System.Object

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'Kod wymagany przez Projektanta sieci Web ASP.NET.
        InitializeComponent()
    End Sub
#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        If Not Page.IsPostBack Then
            'page first time load
            WezPoczatek()
        End If
    End Sub

    Private Sub WezPoczatek()
        With New SqlData
            .CreateCommand("ws_srtrw_slow_typ_list")

            'sprzet's
            dlSrchTyp.DataSource = .ExecuteDataReader
            dlSrchTyp.DataTextField = "nazwa"
            dlSrchTyp.DataValueField = "typ"
            dlSrchTyp.DataBind()
            ' The blank item is inserted after DataBind because binding replaces the items, and
            ' selecting it sends an empty value that the type change handler treats as no
            ' selection.
            dlSrchTyp.Items.Insert(0, New ListItem("", ""))
            .Dispose()
        End With
    End Sub

    Private Sub butPrnt_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles butPrnt.Click
        'wywolaj okno wydruku
        Dim s As String = "<SCRIPT>" & vbCrLf

        ' The type is lowercased, and the location and department go through WezInt with 0 as the
        ' second argument, so type "K", location 12 and a blank department give TYP=k&LOK=12&DZI=0
        ' if WezInt returns that argument for a blank value.
        s &= "openWin('details_prn.aspx?DO=prn_inwent&TYP=" & _
                    WezStr(dlSrchTyp.SelectedValue, "", 0).ToLower & "&LOK=" & WezInt(dlSrchLokal.SelectedValue, 0) & "&DZI=" & WezInt(dlSrchDzial.SelectedValue, 0) & "',660,650);" & vbCrLf
        s &= "</SCRIPT>"
        ' Text after the script stays visible in the placeholder as a notice while the window
        ' opens.
        s &= "... okienko w trakcie otwierania ..."
        plhJS.Controls.Add(New LiteralControl(s))
    End Sub

    Private Sub dlSrchTyp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dlSrchTyp.SelectedIndexChanged
        'zli lokalizacje dla wybranego typu sprzetu

        dlSrchLokal.Enabled = False
        ' The departments listed belong to the previous type and location.
        dlSrchDzial.Enabled = False
        dlSrchDzial.Items.Clear()
        butPrnt.Visible = False
        ' An empty type stops here, leaving locations and departments disabled and the print
        ' button hidden.
        If dlSrchTyp.SelectedValue = String.Empty Then
            Return
        End If

        With New SqlData
            .CreateCommand("ws_srtrw_reports_lista_lokale")
            .AddParamToCommand("@typ", dlSrchTyp.SelectedValue, SqlDbType.Char, 1)

            'wypelnienie listy lokalizacji
            .ExecuteDataReaderGlobal()

            dlSrchLokal.Items.Clear()
            ' A non-null reader enables the location list and the print button even when it yields
            ' no rows, which leaves only the blank item.
            If Not IsNothing(.SQLDReader) Then
                'wez kolejna nazwe lokalizacji
                dlSrchLokal.Items.Add(New ListItem("", ""))
                Do While .SQLDReader.Read()
                    'dodaj na liscie
                    Dim s As String = WezInt(.SQLDReader("ID_lokalu"), 0)

                    ' Each label is PowtorzZnak of the row's poziom with "--", then the name and
                    ' the ile count in parentheses, so a location named Magazyn with ile 4 ends in
                    ' "Magazyn (4)".
                    Dim l As String = PowtorzZnak(WezInt(.SQLDReader("poziom"), 0), "--") _
                        & WezStr(.SQLDReader("nazwa"), "", 0) _
                        & " (" & WezStr(.SQLDReader("ile"), "", 0) & ")"
                    dlSrchLokal.Items.Add(New ListItem(l, s))
                Loop 'kolejny lokal

                dlSrchLokal.Enabled = True
                butPrnt.Visible = True
            End If
            .Dispose()
        End With
    End Sub

    Private Sub dlSrchLokal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dlSrchLokal.SelectedIndexChanged
        'zli dzialy dla wybranego typu sprzetu i lokalizacji

        dlSrchDzial.Enabled = False
        butPrnt.Visible = False
        If dlSrchLokal.SelectedValue = String.Empty Then
            Return
        End If

        With New SqlData
            .CreateCommand("ws_srtrw_reports_lista_dzialy")
            .AddParamToCommand("@typ", dlSrchTyp.SelectedValue, SqlDbType.Char, 1)
            ' Departments are filtered by both the current type and the chosen location, so
            ' dlSrchTyp must still hold its selection when this runs.
            .AddParamToCommand("@ID_lokalu", WezInt(dlSrchLokal.SelectedValue, 0), SqlDbType.Int)

            'wypelnienie listy dzialow
            .ExecuteDataReaderGlobal()

            dlSrchDzial.Items.Clear()
            If Not IsNothing(.SQLDReader) Then
                'wez kolejny dzial
                dlSrchDzial.Items.Add(New ListItem("", ""))
                Do While .SQLDReader.Read()
                    'dodaj na liscie
                    Dim s As String = WezInt(.SQLDReader("ID_dzialu"), 0)

                    Dim l As String = PowtorzZnak(WezInt(.SQLDReader("poziom"), 0), "--") _
                        & WezStr(.SQLDReader("nazwa"), "", 0) _
                        & " (" & WezStr(.SQLDReader("ile"), "", 0) & ")"
                    dlSrchDzial.Items.Add(New ListItem(l, s))
                Loop 'kolejny dzial

                dlSrchDzial.Enabled = True
                butPrnt.Visible = True
            End If
            .Dispose()
        End With
    End Sub

End Class
