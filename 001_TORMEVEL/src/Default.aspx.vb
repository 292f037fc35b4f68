' When the page loads, it reads the default system variable from the application-wide settings and
' shows its value as the page's message.
Imports TORMEVEL.clsSystem

Partial Public Class _Default
    Inherits System.Web.UI.Page


#Region " Web Form Designer Generated Code "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它们。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 Web 窗体设计器所必需的。
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objSV As New clsSystemVariables(Application)
        ' InnerHtml takes the text as markup, so any tags in the stored value render as HTML
        ' instead of appearing as literal text.
        lblMessage.InnerHtml = CStr(objSV.GetConstant(SystemConstants.SYSTEM_VARIABLE_DEFAULT).Value)
    End Sub
End Class
