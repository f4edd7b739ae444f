Option Strict On
Option Explicit On


Partial Public Class pelroren_control_details_modify_wartakt

    '''<summary>
    '''tdSearch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdSearch As Global.System.Web.UI.HtmlControls.HtmlTableCell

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
    '''dlOpType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dlOpType As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tabOpWartAkt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabOpWartAkt As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''tbWartAktNew control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbWartAktNew As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblLokalCurr control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLokalCurr As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''dlLokalNew control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dlLokalNew As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lblLokalGo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLokalGo As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''tabLokal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tabLokal As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''reSrWartAkt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents reSrWartAkt As Global.System.Web.UI.WebControls.RegularExpressionValidator

    '''<summary>
    '''rfSrWartAkt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfSrWartAkt As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ibSave control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ibSave As Global.System.Web.UI.WebControls.ImageButton

    Protected WithEvents lblErr As Global.System.Web.UI.WebControls.Label
End Class
