Option Strict Off
Option Explicit On

Partial Public Class ucText

    '''<summary>
    '''txtField control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtField As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''btnSpellCheck control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSpellCheck As Global.System.Web.UI.WebControls.ImageButton
End Class
