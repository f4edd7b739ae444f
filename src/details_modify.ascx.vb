Imports system.web.ui
Imports system.web.ui.webcontrols

''' <summary>
''' Offers the change operations for one asset and hosts the control of the one named by FOPT, which
''' comes from the request rather than from the list's posted value.
''' </summary>
Public Class pelroren_control_details_modify
    Inherits TELRIVEL.BaseControl

    Protected WithEvents dlOpType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents plhFunc As System.Web.UI.WebControls.PlaceHolder

    ''' <summary>
    ''' Read during Load and passed only to the data-change control, so the host must set them
    ''' before this control loads.
    ''' </summary>
    Public hasnum As Boolean = False
    Public isopened As Boolean = True

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Poukrywaj()
    End Sub

    ''' <summary>
    ''' The list is rebuilt on every request; FOPT from the request picks the operation whose
    ''' control is loaded.
    ''' </summary>
    Private Sub Poukrywaj()
        ' Lowercasing makes the match case-insensitive. A missing FOPT gives an empty string,
        ' which matches no case, so no operation control is loaded.
        Dim fopt As String = TELRIVEL.FunkcjeWeb.WezStr(TELRIVEL.FunkcjeWeb.WezParam("FOPT", False, 0), "", 0).ToLower

        dlOpType.Items.Clear()
        dlOpType.Items.Add(New ListItem("Wybierz", ""))
        dlOpType.Items.Add(New ListItem("Zmiana danych", "mod_dane"))
        dlOpType.Items.Add(New ListItem("Zmiana wartości aktualnej", "mod_wartakt"))
        dlOpType.Items.Add(New ListItem("Przeniesienie do działu", "mod_dzial"))
        dlOpType.Items.Add(New ListItem("Przeniesienie do lokalu", "mod_lokal"))
        dlOpType.Items.Add(New ListItem("Numer inwentaryzacyjny", "mod_numer"))

        ' The chosen control is loaded on every request, postbacks included, so it is recreated
        ' and its own events can fire; for example, with FOPT=mod_lokal the location move's save
        ' click still reaches its handler.
        Select Case fopt
            Case "mod_dane"
                Dim ctrl As pelroren_control_details_modify_values
                ctrl = CType(Me.LoadControl("details_modify_values.ascx"), pelroren_control_details_modify_values)
                ' The flags are set before Controls.Add, so they are already in place when the
                ' child's Load runs.
                ctrl.hasnum = hasnum
                ctrl.isopened = isopened
                plhFunc.Controls.Add(ctrl)
            Case "mod_wartakt"
                plhFunc.Controls.Add(Me.LoadControl("details_modify_wartakt.ascx"))
            Case "mod_dzial"
                plhFunc.Controls.Add(Me.LoadControl("details_modify_move_dzial.ascx"))
            Case "mod_lokal"
                plhFunc.Controls.Add(Me.LoadControl("details_modify_move_lokal.ascx"))
            Case "mod_numer"
                plhFunc.Controls.Add(Me.LoadControl("details_modify_setnumber.ascx"))
        End Select

        ' Selects the option matching FOPT; an unknown value gives -1.
        dlOpType.SelectedIndex = dlOpType.Items.IndexOf(dlOpType.Items.FindByValue(fopt))
    End Sub

    Private Sub dlOpType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dlOpType.SelectedIndexChanged
        ' The choice is not acted on here. The new request carries it as FOPT, and Poukrywaj loads
        ' the control on that request.
        Response.Redirect(TELRIVEL.FunkcjeWeb.WezUrl("FOPT", True) & "FOPT=" & TELRIVEL.FunkcjeWeb.WezStr(dlOpType.SelectedValue, "", 0).ToLower)
    End Sub

End Class
