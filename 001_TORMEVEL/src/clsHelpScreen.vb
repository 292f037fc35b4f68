' Maps web pages to help file names and picks the help page to show for a request. GetList turns
' the rows from GetListData into a clsHelpScreenDictionary keyed by project and module name. Both
' GetHelpFile overloads read such a dictionary from application state under "HelpScreens" and look
' the page up by URL or request path, so that entry must be set before either is called. The
' returned path starts with the short name of the profile's language.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Web

Public Class clsHelpScreen
	Inherits clsDBObjBase

	Private m_intLanguageID As Integer
	Private m_strHelpFile As String

	Public Sub New()
		MyBase.New()
		m_eObjectType = clsDBConstants.clsObjectTypes.eHelpScreen
	End Sub

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
		m_eObjectType = clsDBConstants.clsObjectTypes.eHelpScreen
		With m_objPDBConstants
			m_intLanguageID = GetInt(objDR(.Language))
			' The help file name comes from the Name column.
			m_strHelpFile = GetString(objDR(.Name))
		End With
	End Sub

	Public ReadOnly Property HelpFile() As String
		Get
			Return m_strHelpFile
		End Get
	End Property

	Public Overloads Shared Function GetList(ByVal objDatabase As clsDatabaseBase) As clsHelpScreenDictionary
		Dim objenuScreens As SqlDataReader = GetListData(GetType(clsHelpScreen), objDatabase)
		Dim objHelpScreens As New clsHelpScreenDictionary
		Dim objHelpScreen As clsHelpScreen
		Dim strKey As String
		Dim objPClasses As clsPClasses = ObjectDBCommands.PClasses()
		Dim objTable As New DataTable

		' The reader is copied into a DataTable and closed first, so the help screen objects are
		' built from the in-memory rows.
		objTable.Load(objenuScreens)
		objenuScreens.Close()

		For Each objRow As DataRow In objTable.Rows
			' The key joins the project name and module name text with no separator, so "Sales"
			' and "Orders" give "SalesOrders".
			strKey = CType(objRow(objPClasses.ProjectName), clsProjectName).ToString & CType(objRow(objPClasses.ModuleName), clsModuleName).ToString
			objHelpScreen = New clsHelpScreen(objRow, objDatabase)
			objHelpScreens.Add(strKey, objHelpScreen)
		Next

		Return objHelpScreens
	End Function

	Public Shared Function GetHelpFile(ByVal strURL As String, ByVal Application As HttpApplicationState, ByVal objProfile As clsProfile) As String
		Dim objHelpScreens As clsHelpScreenDictionary
		Dim objHelpScreen As clsHelpScreen

		objHelpScreens = CType(Application("HelpScreens"), clsHelpScreenDictionary)
		objHelpScreen = objHelpScreens.ItemByURL(strURL)
		' If no screen matches the URL, the default page is used. For language short name "en"
		' this gives en/HelpDefault.htm, or en/orders.htm when the screen's help file is
		' orders.htm.
		If objHelpScreen Is Nothing Then
			Return objProfile.Language.ShortName & "/HelpDefault.htm"
		Else
			Return objProfile.Language.ShortName & "/" & objHelpScreen.HelpFile
		End If
	End Function

	''' <summary>
	''' This overload looks up the request path, as the one above looks up its address. A missing
	''' screen gives Nothing, so the default page is returned.
	''' </summary>
	Public Shared Function GetHelpFile(ByVal Request As HttpRequest, ByVal Application As HttpApplicationState, ByVal objProfile As clsProfile) As String
		Dim objHelpScreens As clsHelpScreenDictionary
		Dim objHelpScreen As clsHelpScreen

		objHelpScreens = CType(Application("HelpScreens"), clsHelpScreenDictionary)
		objHelpScreen = objHelpScreens.ItemByURL(Request.Path)
		If objHelpScreen Is Nothing Then
			Return objProfile.Language.ShortName & "/HelpDefault.htm"
		Else
			Return objProfile.Language.ShortName & "/" & objHelpScreen.HelpFile
		End If
	End Function

End Class
