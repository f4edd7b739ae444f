Partial Public Class pelroren_control_default

    '''<summary>
    '''tdSearch control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdSearch As System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdCreate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdCreate As System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdAdmin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdAdmin As System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdReports control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdReports As System.Web.UI.HtmlControls.HtmlTableCell
End Class
