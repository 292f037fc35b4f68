Option Strict Off
Option Explicit On

Partial Public Class ucMessageBox

    '''<summary>
    '''panMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panMessage As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''panMessageBoxInner control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panMessageBoxInner As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''panMessageBox control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panMessageBox As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''btnYesOK control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnYesOK As Global.K1Controls.ImageButton

    '''<summary>
    '''btnNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnNo As Global.K1Controls.ImageButton

    '''<summary>
    '''trMessageRow1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trMessageRow1 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''trMessageRow2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trMessageRow2 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''txtMessageBox control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtMessageBox As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tblMessageBoxInner control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblMessageBoxInner As Global.System.Web.UI.HtmlControls.HtmlTable
End Class
