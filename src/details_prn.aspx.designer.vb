Option Strict On
Option Explicit On


Partial Public Class pelroren_form_details_prn

    '''<summary>
    '''mainHolder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents mainHolder As Global.System.Web.UI.WebControls.PlaceHolder
End Class
