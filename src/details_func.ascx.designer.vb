Option Strict On
Option Explicit On

Partial Public Class pelroren_control_details_func
    
    '''<summary>
    '''dlOpType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dlOpType As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''plhFunc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plhFunc As Global.System.Web.UI.WebControls.PlaceHolder
End Class
