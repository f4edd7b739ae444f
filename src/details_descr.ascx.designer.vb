Option Strict On
Option Explicit On


Partial Public Class pelroren_control_details_descr

    '''<summary>
    '''lblUzyt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblUzyt As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblNumer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNumer As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblKat control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblKat As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblLok control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLok As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''gridEvents control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridEvents As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''lblSerialNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblSerialNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tdSearch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdSearch As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblProducent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblProducent As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tdCreate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdCreate As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdAdmin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdAdmin As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdReports control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdReports As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblNazwa control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNazwa As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRodzaj control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRodzaj As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDatFakt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDatFakt As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDzial control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDzial As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDatWprow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDatWprow As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblWartPocz control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWartPocz As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblWartAkt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWartAkt As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblOpis control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOpis As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblNumFakt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNumFakt As Global.System.Web.UI.WebControls.Label
End Class
