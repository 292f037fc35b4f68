#Region " Namespaces "
#End Region
''' <summary>
''' Code-behind for the type-picker user control. The markup file inherits from this class.
''' </summary>
Public Class ucTypeSelect
    Inherits clsUserControlBase

#Region " Controls "
	''' <summary>
	''' These protected fields are filled by ASP.NET from controls in the .ascx markup whose IDs
	''' match the field names. Renaming a field without its control ID leaves it Nothing.
	''' </summary>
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
	''' <summary>
	''' These are the values behind the PageBase and SearchPageInfo properties.
	''' </summary>
	Private m_objPageBase As clsPageBase
	Private m_objSearchPageInfo As clsSearchPageInfo

#End Region

#Region " Constructors "
#End Region

#Region " Control Events "
	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub

	Public Property PageBase() As clsPageBase
		Get
			Return Nothing
		End Get
		Set(ByVal Value As clsPageBase)

		End Set
	End Property

	Public Property SearchPageInfo() As clsSearchPageInfo
		Get
			Return Nothing
		End Get
		Set(ByVal Value As clsSearchPageInfo)

		End Set
	End Property

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub

	Private Sub LoadTypes()

	End Sub

	Private Sub dgTypes_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)
	End Sub

	Private Sub dgTypes_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)
	End Sub

	Private Sub btnItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub

	Public Sub CreateScripts(ByVal btnAdd As K1Controls.ImageButton)

	End Sub
#End Region

End Class
