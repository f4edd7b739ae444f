Option Strict On
Option Explicit On


Partial Public Class pelroren_control_reports_inventory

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
    '''dlSrchTyp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dlSrchTyp As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''dlSrchLokal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dlSrchLokal As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''butPrnt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents butPrnt As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''plhJS control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plhJS As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''dlSrchDzial control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dlSrchDzial As Global.System.Web.UI.WebControls.DropDownList
End Class
