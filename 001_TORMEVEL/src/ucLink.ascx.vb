Imports System.Web.UI.WebControls

''' <summary>
''' Shows a linked record's identifier and exposes its buttons so the hosting page can reach them.
''' </summary>
Public Class ucLink
    Inherits clsMaskUserControlBase

    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents tdDelete As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdLinkSearch As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents btnLinkSearch As System.Web.UI.WebControls.ImageButton
    Protected WithEvents txtDelete As System.Web.UI.WebControls.TextBox
    Protected WithEvents btnClear As System.Web.UI.WebControls.ImageButton
    Protected WithEvents txtLink As System.Web.UI.WebControls.TextBox
    Protected WithEvents btnLink As System.Web.UI.WebControls.ImageButton
    Protected WithEvents btnLinkView As System.Web.UI.WebControls.ImageButton
    Protected WithEvents tdLink As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdLinkView As System.Web.UI.HtmlControls.HtmlTableCell

    Private m_strLinkTable As String
    Private m_intSelectedID As Integer
    Private m_strLinkExternalID As String
    Private m_objUIFormInfo As clsUIFormInfo
    Private m_objLinkedObj As clsMaskObj

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Public Property LinkTable() As String
        Get
            Return Me.m_strLinkTable
        End Get
        Set(ByVal Value As String)
            Me.m_strLinkTable = Value
        End Set
    End Property
    Public Property UIFormInfo() As clsUIFormInfo
        Get
            Return m_objUIFormInfo
        End Get
        Set(ByVal Value As clsUIFormInfo)
            m_objUIFormInfo = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning a new control to a WithEvents field moves the Handles wiring to the new control,
    ''' so the handlers below then follow the replacement.
    ''' </summary>
    Public Property TextBoxLink() As TextBox
        Get
            Return Me.txtLink
        End Get
        Set(ByVal Value As TextBox)
            Me.txtLink = Value
        End Set
    End Property
    Public Property ButtonLink() As ImageButton
        Get
            Return Me.btnLink
        End Get
        Set(ByVal Value As ImageButton)
            Me.btnLink = Value
        End Set
    End Property
    Public Property ButtonClear() As ImageButton
        Get
            Return Me.btnClear
        End Get
        Set(ByVal Value As ImageButton)
            Me.btnClear = Value
        End Set
    End Property
    Public Property ButtonView() As ImageButton
        Get
            Return Me.btnLinkView
        End Get
        Set(ByVal Value As ImageButton)
            Me.btnLinkView = Value
        End Set
    End Property
    Public Property ButtonLinkSearch() As ImageButton
        Get
            Return Me.btnLinkSearch
        End Get
        Set(ByVal Value As ImageButton)
            Me.btnLinkSearch = Value
        End Set
    End Property

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Fills txtLink from the mask control value. A Nothing or empty value leaves the field blank instead of
    ''' building an identifier.
    ''' </summary>
    Public Overrides Sub SetValue()
        If Me.MaskControlValue.Text Is Nothing OrElse Me.MaskControlValue.Text.Length = 0 Then
            Me.txtLink.Text = ""
        Else
            ' Only the first three characters of LinkTable are passed. Left returns the whole
            ' string when it is shorter, and an empty string when LinkTable is Nothing.
            Me.txtLink.Text = Utility.ConstructUniqueId(Left(Me.LinkTable, 3), Me.MaskControlValue.Text, "0")
        End If

    End Sub
    Public Overrides Sub CreateScripts()

    End Sub

    Private Sub btnLink_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnLink.Click

    End Sub

    Private Sub txtLink_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLink.TextChanged
        Dim strTest As String

        strTest = Me.txtLink.Text


    End Sub

    Private Sub btnLinkSearch_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnLinkSearch.Click

    End Sub

    Private Sub txtDelete_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDelete.TextChanged

    End Sub

    Private Sub btnLinkView_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnLinkView.Click

    End Sub
End Class
