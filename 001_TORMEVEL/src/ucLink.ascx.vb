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
    ''' <summary>The linked record's identifier; the buttons where the mask takes an entry.</summary>
    Public Overrides Sub Initialize()
        Me.LinkTable = CType(Application("Tables"), clsTableDictionary).Item(m_objMask.Field.ForeignTableID).Name
        Me.SetValue()
        Dim blnEdit As Boolean = Not IsReadOnly
        txtLink.ReadOnly = Not blnEdit
        tdLinkSearch.Visible = blnEdit
        tdLink.Visible = blnEdit
        tdDelete.Visible = blnEdit
        tdLinkView.Visible = (Me.MaskControlValue.Text <> "")
    End Sub

    ''' <summary>Clear empties the identifier and marks the link to be cleared when the form is posted.</summary>
    Public Overrides Sub CreateScripts()
        btnClear.OnClientClick = "document.getElementById('" & txtLink.ClientID & "').value = ''; document.getElementById('" & txtDelete.ClientID & "').value = '1'; return false;"
    End Sub

    ''' <summary>The record whose identifier (or ID) was typed becomes the linked record.</summary>
    Private Sub btnLink_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnLink.Click
        Dim strDigits As String = System.Text.RegularExpressions.Regex.Match(txtLink.Text, "\d+$").Value
        Dim objTable As clsTable = CType(Application("Tables"), clsTableDictionary).Item(Me.LinkTable)
        If strDigits <> "" AndAlso ObjectDBCommands.FirstRow(gobjDatabase.GetItem(objTable.Name, CInt(strDigits))) IsNot Nothing Then
            Me.MaskControlValue.Text = CInt(strDigits).ToString
        Else
            m_objPage.PageInfo.MessageInfo = New clsMessageInfo("There is no record " & txtLink.Text & " in " & objTable.Name & ".")
        End If
        Me.SetValue()
    End Sub

    Private Sub txtLink_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLink.TextChanged
        Dim strTest As String

        strTest = Me.txtLink.Text


    End Sub

    ''' <summary>The search of the linked table picks the record; it comes back as the field's value.</summary>
    Private Sub btnLinkSearch_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnLinkSearch.Click
        m_objPage.NavigateToSearchPage(New clsSearchPageInfo(clsSystemUIForms.cSEARCH, Me.LinkTable, m_objMask.Field.Name, New Hashtable, Nothing, Me.MaskControlValue, _
         Nothing, New clsMaskObjDictionary, clsSearchPageInfo.enumSearchType.ViewOnly, Nothing, "", Nothing))
    End Sub

    Private Sub txtDelete_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDelete.TextChanged
        If txtDelete.Text = "1" Then Me.MaskControlValue.Text = ""
        txtDelete.Text = ""
    End Sub

    ''' <summary>The linked record in the mask.</summary>
    Private Sub btnLinkView_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnLinkView.Click
        Dim intID As Integer = CInt(Me.MaskControlValue.Text)
        m_objPage.NavigateToMaskPage(clsSystemUIForms.cMASK, clsMaskPageInfo.enumMaskType.View, CType(Application("Tables"), clsTableDictionary).Item(Me.LinkTable), _
         New Hashtable From {{intID, intID}}, Nothing, False)
    End Sub
End Class
