' A user control that lists the record types of the host page's table as buttons and, when the
' table has any, makes the page's Add button open a panel for choosing one. The grid is bound
' during Init on every request, and ItemCreated puts a button in each data row while ItemDataBound
' gives that button the type's name and ID. A click sends the page to the add mask with the chosen
' type's ID. PageBase must be set before Init, since loading the types reads its table, and
' CreateScripts must follow that binding, since it tests whether any type was listed.
#Region " Namespaces "
#End Region
Public Class ucTypeSelect
    Inherits clsUserControlBase

#Region " Controls "
	Protected WithEvents dgTypes As System.Web.UI.WebControls.DataGrid
	Protected WithEvents Panel5 As System.Web.UI.WebControls.Panel
	Protected WithEvents panTypeSelectInner As System.Web.UI.WebControls.Panel
	Protected WithEvents panTypeSelect As System.Web.UI.WebControls.Panel
	Protected WithEvents hdnTypeSelect As System.Web.UI.HtmlControls.HtmlInputHidden
	Protected WithEvents btnTypeSelectCancel As K1Controls.ImageButton

	Private designerPlaceholderDeclaration As System.Object

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub
#End Region

#Region " Instance Variables "
	Private m_objPageBase As clsPageBase
	''' <summary>
	''' Passed on unchanged to the mask page when a type is chosen.
	''' </summary>
	Private m_objSearchPageInfo As clsSearchPageInfo

#End Region

#Region " Constructors "
#End Region

#Region " Control Events "
	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs)

		' The types are listed again on every request, so that their buttons answer a click.
		AddHandler dgTypes.ItemCreated, AddressOf dgTypes_ItemCreated
		' Both handlers are attached before LoadTypes binds the grid, since binding raises the
		' events they handle.
		AddHandler dgTypes.ItemDataBound, AddressOf dgTypes_ItemDataBound
		LoadTypes()

	End Sub

	Public Property PageBase() As clsPageBase
		Get
			Return m_objPageBase
		End Get
		Set(ByVal Value As clsPageBase)
			m_objPageBase = Value
		End Set
	End Property

	Public Property SearchPageInfo() As clsSearchPageInfo
		Get
			Return m_objSearchPageInfo
		End Get
		Set(ByVal Value As clsSearchPageInfo)
			m_objSearchPageInfo = Value
		End Set
	End Property

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub

	''' <summary>The record types of the page's table, a row each.</summary>
	Private Sub LoadTypes()

		' Types are filtered on a TableID equal to the host page's table ID.
		dgTypes.DataSource = gobjDatabase.GetList(gobjDatabase.SystemTable.cTYPE, "TableID", m_objPageBase.PageTable.ID)
		dgTypes.DataBind()

	End Sub

	''' <summary>
	''' Runs for each row as the grid builds it, and only data rows get a button, so the header and
	''' footer have none.
	''' </summary>
	Private Sub dgTypes_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)
		' Each type is a button.
		If e.Item.ItemType = ListItemType.Item OrElse e.Item.ItemType = ListItemType.AlternatingItem Then
			Dim btnItem As New Button
			' Every row's button has the same ID, and each grid row is its own naming container,
			' which keeps the IDs apart and lets FindControl find that row's button.
			btnItem.ID = "btnItem"
			AddHandler btnItem.Click, AddressOf btnItem_Click
			e.Item.Cells(0).Controls.Add(btnItem)
		End If
	End Sub

	Private Sub dgTypes_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)
		If e.Item.ItemType = ListItemType.Item OrElse e.Item.ItemType = ListItemType.AlternatingItem Then
			Dim btnItem As Button = CType(e.Item.Cells(0).FindControl("btnItem"), Button)
			' The text shows the type's name, and CommandArgument keeps its ID for the click
			' handler.
			btnItem.Text = CStr(CType(e.Item.DataItem, DataRowView)("Name"))
			btnItem.CommandArgument = CStr(CType(e.Item.DataItem, DataRowView)("ID"))
		End If
	End Sub

	''' <summary>The mask adds a record of the type chosen.</summary>
	Private Sub btnItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

		' The type ID comes back from the clicked button's CommandArgument, and the mask opens in
		' Add mode for the page's table with an empty Hashtable, the search page info and this ID
		' as the last argument.
		m_objPageBase.NavigateToMaskPage(clsSystemUIForms.cMASK, clsMaskPageInfo.enumMaskType.Add, m_objPageBase.PageTable, New Hashtable, m_objSearchPageInfo, False, CInt(CType(sender, Button).CommandArgument))

	End Sub

	''' <summary>Where the table's records have types, Add asks for the type first.</summary>
	Public Sub CreateScripts(ByVal btnAdd As K1Controls.ImageButton)

		' With no types, the Add button keeps its own behaviour and no panel is wired.
		If dgTypes.Items.Count = 0 Then Exit Sub
		' Returning false from the script stops the click from posting back, so the panel opens
		' only in the browser.
		btnAdd.FunctionOnClick = "showPanel('" & panTypeSelect.ClientID & "'); return false;"
		m_objPageBase.LoadButton(btnTypeSelectCancel, clsDBConstants.Buttons.cBTNCANCEL)
		btnTypeSelectCancel.FunctionOnClick = "hidePanel('" & panTypeSelect.ClientID & "'); return false;"

	End Sub
#End Region

End Class
