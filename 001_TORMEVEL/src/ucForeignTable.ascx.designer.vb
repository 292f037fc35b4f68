Option Strict Off
Option Explicit On

Partial Public Class ucForeignTable

    '''<summary>
    '''btnChangeSelection control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnChangeSelection As Global.System.Web.UI.HtmlControls.HtmlInputImage
End Class
