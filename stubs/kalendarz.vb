' Stand-in for the surrounding portal's calendar popup (../kalendarz.aspx?fid=…, not available):
' a calendar that writes the picked day as yyyy-MM-dd into the opener's field fid and closes.
Public Class kalendarz
    Inherits System.Web.UI.Page

    Protected WithEvents calDzien As System.Web.UI.WebControls.Calendar
    Protected WithEvents litJS As System.Web.UI.WebControls.Literal

    Private Sub calDzien_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles calDzien.SelectionChanged
        Dim fid As String = System.Web.HttpUtility.JavaScriptStringEncode(TELRIVEL.FunkcjeWeb.WezParam("fid"))
        litJS.Text = "<script>window.opener.document.getElementById('" & fid & "').value = '" & _
            calDzien.SelectedDate.ToString("yyyy-MM-dd") & "'; window.close();</script>"
    End Sub

End Class
