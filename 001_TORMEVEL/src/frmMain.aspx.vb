Option Explicit On

Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.HttpUtility
Imports System.IO

''' <summary>
''' Start page that lists the tables the user may open as links. The log-off button doubles as
''' the administration entry.
''' </summary>
Public Class clsFormMain
	Inherits clsPageBase

	Protected WithEvents imgK1 As System.Web.UI.WebControls.Image
	Protected WithEvents panPage As System.Web.UI.WebControls.Panel
	Protected WithEvents Image1 As System.Web.UI.WebControls.Image
	Protected WithEvents lblList As System.Web.UI.WebControls.Label
	Protected WithEvents tcLink As System.Web.UI.WebControls.TableCell
	Protected WithEvents panList As System.Web.UI.WebControls.Panel
	Protected WithEvents Image2 As System.Web.UI.WebControls.Image
	Protected WithEvents panIcons As System.Web.UI.WebControls.Panel
	Protected WithEvents btnLogoff As K1Controls.ImageButton
	Protected WithEvents btnPRM As System.Web.UI.WebControls.ImageButton
	Protected WithEvents ltlPRM As System.Web.UI.WebControls.Literal

	'NOTE: The following placeholder declaration is required by the Web Form Designer.
	'Do not delete or move it.
	Private designerPlaceholderDeclaration As System.Object

	Protected WithEvents panLiteral As System.Web.UI.WebControls.Panel
	Protected WithEvents dgTables As System.Web.UI.WebControls.DataGrid
	Protected WithEvents btnHelp As System.Web.UI.WebControls.ImageButton
	Protected WithEvents btnShowHideTable As System.Web.UI.HtmlControls.HtmlInputImage

	Const m_cCOL_CAPTION As String = "K1_TempCol_Caption"
	Const m_cCOL_TABLESECURITY As String = "HasTableSecurity"
	Const m_cCOL_LINKURL As String = "MenuItemLinkUrl"

#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub


#End Region

	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init

		'Code that runs on page startup():
		' IMPORTANT: To avoid session data inconsistency, each page should inherit from clsPageBase() and
		' update its UI each time it loads, via UpdateUIControls()!  This method can update any user preferences
		' (e.g. colors, bullets) that the parent page has properly stored/retrieved in the session.

		Me.FormID = "frmMain"

		' The session check comes first: a session without a signed-in profile goes to the login page.
		Me.CheckSessionTimedout = True
		Me.PageBase_Load()
		If Me.Profile Is Nothing Then Return

		' Administrators and tool admins see the log-off button relabeled as the admin link.
		' The click handler below decides where it actually goes.
		If Me.Profile.IsAdministrator = True _
		  OrElse (Me.Profile.IsGEMAdministrator = True OrElse Me.Profile.IsCaptureAdministrator = True) Then
			Me.btnLogoff.ImageUrl = "App_Themes/" & Me.Theme & "/ToolLink.gif"
			Me.btnLogoff.ToolTip = "K1 Administration."
			Me.btnLogoff.Text = "K1 Admin"
		End If

		' The table list below is bound only on the first load, and postbacks do not rebind it here.
		'only update the UI the first time a page is loaded.
		'IMPORTANT: To avoid session data inconsistency, each page should inherit from clsPageBase() and
		'our change the properties of each of its controls based on the properties of the relevant components
		'in the application object during Page_Load().
		If Not MyBase.IsPostBack Then
			Me.UpdateUIControls()
		End If

	End Sub

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.SetFocus("lblList")
	End Sub

	Protected Sub UpdateUIControls()

		Me.lblList.Text = "The following tables were found:"

		'bind the tables the user may open to the grid
		Me.dgTables.DataSource = Me.TableControls(CType(Application("Tables"), clsTableDictionary))
		Me.dgTables.DataBind()

	End Sub

	''' <summary>
	''' The tables the signed-in profile may open, ordered by caption: ID, name, caption, whether the
	''' table is secured and the link that opens it (its search page). Empty when the profile does not
	''' display the table list.
	''' </summary>
	Private Function TableControls(ByVal colTables As clsTableDictionary) As DataView

		Dim dtTables As New DataTable
		Dim objTable As clsTable

		dtTables.Columns.Add("ID", GetType(Integer))
		dtTables.Columns.Add("Name", GetType(String))
		dtTables.Columns.Add(m_cCOL_CAPTION, GetType(String))
		dtTables.Columns.Add(m_cCOL_TABLESECURITY, GetType(Boolean))
		dtTables.Columns.Add(m_cCOL_LINKURL, GetType(String))

		If Me.Profile.DisplayTableList Then
			For Each objTable In colTables.Values
				If objTable.SecurityID <= 0 OrElse Me.Profile.HasAccess(objTable.SecurityID) Then
					dtTables.Rows.Add(objTable.ID, objTable.Name, _
					 TableCaption(objTable), _
					 objTable.SecurityID > 0, clsSystemUIForms.cSEARCH & "?tableid=" & objTable.ID)
				End If
			Next
		End If

		dtTables.DefaultView.Sort = m_cCOL_CAPTION
		Return dtTables.DefaultView

	End Function

	''' <summary>The link that opens a table: its caption, titled with its name, to the given address.</summary>
	Private Function FormatHrefLink(ByVal objTable As clsTable, ByVal strPhysicalName As String, ByVal strURL As String) As String

		Return "<a href=""" & HtmlAttributeEncode(strURL) & """ title=""" & HtmlAttributeEncode(strPhysicalName) _
		 & """ target=""_new"">" & HtmlEncode(TableCaption(objTable)) & "</a>"

	End Function

	''' <summary>A table's caption, or its name when it has none.</summary>
	Private Shared Function TableCaption(ByVal objTable As clsTable) As String
		Return If(objTable.CaptionClass Is Nothing, objTable.Name, objTable.CaptionClass.Name)
	End Function

	Private Sub AddClientScripts()

		Dim strScript As String = "<script language='javascript'  src='../client/frmMain.js'></script>"

		ClientScript.RegisterClientScriptBlock(Me.GetType(), "ClientScript_frmMain_ClientScripts", strScript)

	End Sub

	Private Sub btnIcon_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)

	End Sub

	Private Sub btnItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

	End Sub

	Private Sub btnLogoff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogoff.Click

		'If the user has been granted full system access, send them to the reset login/security page.
		'If the go there, their log-on as a new user will automatically bind them to their full system access after it's set up.

		Dim intIndex As Integer = Me.dgTables.SelectedIndex
		Dim strURL As String

		' Administrators and tool administrators, whose button was relabeled in Page_Init, land
		' on table setup.
		If (Me.Profile.IsAdministrator = True) _
		  OrElse (Me.Profile.IsGEMAdministrator = True OrElse Me.Profile.IsCaptureAdministrator = True) Then
			Me.NavigateToPage("./Admin/frmTableSetup.aspx")
		Else

			' Other users are logged off and go to the login page.
			LogOffUser(Me.Application, Me.Session, Me.Profile, True)

			strURL = clsSystemUIForms.cLOGIN
			Me.NavigateToPage(strURL)
		End If

	End Sub


	''' <summary>
	''' Ends the user's session (abandoned when asked), clears it and writes the profile's LOGOFF
	''' audit record. Clear and the audit record run even when the application or session objects
	''' are missing.
	''' </summary>
	Public Shared Sub LogOffUser(ByVal Application As System.Web.HttpApplicationState, ByVal Session As System.Web.SessionState.HttpSessionState, ByVal objProfile As clsProfile, ByVal blnAbandonSession As Boolean)

		' The records the user was modifying are free again.
		frmMask.UnlockRecords(Application, Session, objProfile)

		If Not (Application Is Nothing) Then
			If Not (Session Is Nothing) Then
				If (blnAbandonSession) Then
					Dim strKey As String

					For Each strKey In New ArrayList(Session.Keys)
						Session.Item(strKey) = Nothing
					Next

					Session.Abandon()
				End If
			End If
		End If

		Session.Clear()
		clsAuditTrail.CreateAuditTrailRecord(objProfile, clsAuditTrail.enumAuditType.LOGOFF)

	End Sub

	Private Sub dgTables_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgTables.ItemCreated

		Dim strHREF As String

		With e.Item

			' Only plain and alternating data rows get a link. Header, footer, edit and
			' selected rows are left alone.
			If .ItemType = ListItemType.Item OrElse .ItemType = ListItemType.AlternatingItem Then

				'disable the last three cells of each button in the toolbar.
				.Cells(2).Enabled = False
				.Cells(3).Enabled = False
				.Cells(4).Enabled = False

				.Cells(0).Text = Me.ResolveClientUrl(.Cells(0).Text)

				' rev#7 code fix
				' resolve use of "../../../../xxx" by checking number of "../" patterns
				' to adjust one or more of these to "./xxx"
				strHREF = .Cells(0).Text

				' The pass count caps the loop at 50, so it ends even if a replacement never
				' lowers the number of "../" matches.
				Dim intHrefPeriodSlashCount As Integer = 0
				Dim intHrefPeriodSlashInc As Integer = 3

				' The loop stops as soon as fewer than two "../" remain in the link.
				While (intHrefPeriodSlashCount < 50)

					' if at least 2 pattern matches, then adjust href to an appropriate level
					'  for example:   "../../../../xxx" to "../../xxx" (if 2 levels above)
					If (clsString.PatternsCount(strHREF, "../", 0) >= 2) Then
						' replace first occurrence only of a 2-level or greater up path
						intHrefPeriodSlashInc = clsString.ReplacePatternFirstOccurrence(strHREF, intHrefPeriodSlashCount, _
						  "../", intHrefPeriodSlashInc - 1, "./", 1)
						.Cells(0).Text = strHREF
						' Adding 3, the length of "../", moves the next search past the
						' pattern just handled.
						intHrefPeriodSlashInc += 3

					Else
						Exit While

					End If

					intHrefPeriodSlashCount += 1

				End While
				' end rev#7 code fix

				strHREF = "<A HREF=""" & strHREF & """ target=""_new"">" _
		  & .Cells(1).Text & "</A>"
				' "_new" is not a reserved target, so every link opens in one shared named
				' window rather than a fresh one each time.
				.Cells(1).Text = strHREF

			End If
		End With

	End Sub

	Private Sub dgTables_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgTables.ItemDataBound

		Dim objTable As clsTable

		With e.Item

			' Unlike ItemCreated, this also formats edit and selected rows.
			If .ItemType = ListItemType.Item _
			OrElse .ItemType = ListItemType.AlternatingItem _
			OrElse .ItemType = ListItemType.EditItem _
			OrElse .ItemType = ListItemType.SelectedItem Then

				objTable = CType(Application("Tables"), clsTableDictionary).Item(CType(e.Item.DataItem, System.Data.DataRowView).Row()("ID"))

				'Force the icons to be in a table and
				'add caption to the grid
				.Cells(0).Text = Me.FormatHrefLink(objTable, objTable.Name, _
				 CType(CType(e.Item.DataItem, System.Data.DataRowView).Row()(m_cCOL_LINKURL), String))
			End If

		End With

	End Sub


End Class
