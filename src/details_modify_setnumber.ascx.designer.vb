Option Strict On
Option Explicit On


Partial Public Class pelroren_control_details_modify_setnumber

    '''<summary>
    '''Kontrolka tdSearch.
    '''</summary>
    '''<remarks>
    '''Pole automatycznie wygenerowane.
    '''Aby zmodyfikować, przenieś deklarację pola z pliku projektanta pliku programu do pliku kodu pochodzącego.
    '''</remarks>
    Protected WithEvents tdSearch As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Kontrolka tdCreate.
    '''</summary>
    '''<remarks>
    '''Pole automatycznie wygenerowane.
    '''Aby zmodyfikować, przenieś deklarację pola z pliku projektanta pliku programu do pliku kodu pochodzącego.
    '''</remarks>
    Protected WithEvents tdCreate As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Kontrolka tdAdmin.
    '''</summary>
    '''<remarks>
    '''Pole automatycznie wygenerowane.
    '''Aby zmodyfikować, przenieś deklarację pola z pliku projektanta pliku programu do pliku kodu pochodzącego.
    '''</remarks>
    Protected WithEvents tdAdmin As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Kontrolka tdReports.
    '''</summary>
    '''<remarks>
    '''Pole automatycznie wygenerowane.
    '''Aby zmodyfikować, przenieś deklarację pola z pliku projektanta pliku programu do pliku kodu pochodzącego.
    '''</remarks>
    Protected WithEvents tdReports As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Control tabOpWartAkt.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabOpWartAkt As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Kontrolka tbNumAktNew.
    '''</summary>
    '''<remarks>
    '''Pole automatycznie wygenerowane.
    '''Aby zmodyfikować, przenieś deklarację pola z pliku projektanta pliku programu do pliku kodu pochodzącego.
    '''</remarks>
    Protected WithEvents tbNumAktNew As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfSrWartAkt.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfSrWartAkt As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Kontrolka lblErr.
    '''</summary>
    '''<remarks>
    '''Pole automatycznie wygenerowane.
    '''Aby zmodyfikować, przenieś deklarację pola z pliku projektanta pliku programu do pliku kodu pochodzącego.
    '''</remarks>
    Protected WithEvents lblErr As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Kontrolka ibSave.
    '''</summary>
    '''<remarks>
    '''Pole automatycznie wygenerowane.
    '''Aby zmodyfikować, przenieś deklarację pola z pliku projektanta pliku programu do pliku kodu pochodzącego.
    '''</remarks>
    Protected WithEvents ibSave As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''Kontrolka ibProp.
    '''</summary>
    '''<remarks>
    '''Pole automatycznie wygenerowane.
    '''Aby zmodyfikować, przenieś deklarację pola z pliku projektanta pliku programu do pliku kodu pochodzącego.
    '''</remarks>
    Protected WithEvents ibProp As Global.System.Web.UI.WebControls.ImageButton
End Class
