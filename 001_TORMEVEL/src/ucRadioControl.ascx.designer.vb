Option Strict Off
Option Explicit On

Partial Public Class ucRadioControl

    '''<summary>
    '''Panel5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Panel5 As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''btnTypeSelectCancel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnTypeSelectCancel As Global.K1Controls.ImageButton

    '''<summary>
    '''tblRadio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblRadio As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''btnRadioOK control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnRadioOK As Global.K1Controls.ImageButton

    '''<summary>
    '''btnRadioCancel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnRadioCancel As Global.K1Controls.ImageButton

    '''<summary>
    '''radOption1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radOption1 As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''radOption2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radOption2 As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''panRadioControlInner control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panRadioControlInner As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''panRadioControl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panRadioControl As Global.System.Web.UI.WebControls.Panel
End Class
