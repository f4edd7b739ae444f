Option Strict On
Option Explicit On

Partial Public Class pelroren_form_reports

    '''<summary>
    '''naglowek control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents naglowek As System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''stopka control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents stopka As System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''DataList1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DataList1 As System.Web.UI.WebControls.DataList

    '''<summary>
    '''mainHolder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents mainHolder As System.Web.UI.WebControls.PlaceHolder
End Class
