Option Strict Off
Option Explicit On

Partial Public Class ucEncryptedText

    '''<summary>
    '''txtFieldValue control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtFieldValue As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtEncrypted control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtEncrypted As Global.System.Web.UI.HtmlControls.HtmlInputText
End Class
