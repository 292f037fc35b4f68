Option Strict Off
Option Explicit On

' **************************************************************************
'	modGlobals : names the whole application shares: the application
'	database object, the tables of the database objects, null markers and
'	small text helpers.
' **************************************************************************
Public Module modGlobals

#Region "Application database"
	''' <summary>
	''' The application's database object, created once when the application starts. Every
	''' other name for it (ObjectDBCommands.DB, frmLoadApplication.GetDatabase,
	''' clsWebServiceBase.GetDatabaseObject) hands on this one.
	''' </summary>
	Public gobjDatabase As clsDatabaseBase
	' True when the application runs for the TORMEVEL desktop client rather than the browser.
	Public gblnK1AccessMode As Boolean

	''' <summary>When the application started.</summary>
	Public ReadOnly gdatNow As Date = Now
#End Region

#Region "Null markers"
	Public Const IntegerNull As Integer = clsDBConstants.cintNULL_INT
	Public Const StringNull As String = clsDBConstants.cstrNULL_STR
#End Region

#Region "Tables of the database objects"
	''' <summary>
	''' The table names come from the database's name provider, or from the SQL Server one
	''' before the application database exists.
	''' </summary>
	Private ReadOnly Property SystemTable() As clsSystemTableBase
		Get
			If gobjDatabase IsNot Nothing Then Return gobjDatabase.SystemTable
			Return m_objDefaultSystemTable
		End Get
	End Property
	Private ReadOnly m_objDefaultSystemTable As New clsSystemTableBase

	Public ReadOnly Property cnstrProfileTableName() As String
		Get
			Return SystemTable.cUSERPROFILE
		End Get
	End Property
	Public ReadOnly Property cnstrLanguageTableName() As String
		Get
			Return SystemTable.cLANGUAGE
		End Get
	End Property
	Public ReadOnly Property cnstrPersonTableName() As String
		Get
			Return SystemTable.cPERSON
		End Get
	End Property
	Public ReadOnly Property cnstrPeriodTableName() As String
		Get
			Return SystemTable.cPERIOD
		End Get
	End Property
	Public ReadOnly Property cnstrSecurityTableName() As String
		Get
			Return SystemTable.cSECURITY
		End Get
	End Property
	Public ReadOnly Property cnstrMethodTableName() As String
		Get
			Return SystemTable.cMETHOD
		End Get
	End Property
	Public ReadOnly Property cnstrParameterTableName() As String
		Get
			Return SystemTable.cPARAMETER
		End Get
	End Property
	Public ReadOnly Property cnstrMetadataProfileTableName() As String
		Get
			Return SystemTable.cMETADATAPROFILE
		End Get
	End Property
	Public ReadOnly Property cnstrRequestTableName() As String
		Get
			Return SystemTable.cREQUEST
		End Get
	End Property
	Public ReadOnly Property cnstrLinkSecurityGroupFieldTableName() As String
		Get
			Return SystemTable.cLINKSECURITYGROUPFIELD
		End Get
	End Property
	Public ReadOnly Property cnstrLinkSecurityGroupSecurityTableName() As String
		Get
			Return SystemTable.cLINKSECURITYGROUPSECURITY
		End Get
	End Property
	Public ReadOnly Property cnstrLinkSecurityGroupTableTableName() As String
		Get
			Return SystemTable.cLINKSECURITYGROUPTABLE
		End Get
	End Property
	Public ReadOnly Property cnstrLinkSecurityGroupTableMethodTableName() As String
		Get
			Return SystemTable.cLINKSECURITYGROUPTABLEMETHOD
		End Get
	End Property
	Public ReadOnly Property cnstrLinkUIFormButtonTableName() As String
		Get
			Return SystemTable.cLINKUIFORMBUTTON
		End Get
	End Property
	Public ReadOnly Property cnstrLinkUIFormCaptionTableName() As String
		Get
			Return SystemTable.cLINKUIFORMCAPTION
		End Get
	End Property
	Public ReadOnly Property cnstrLinkUIFormErrorMessageTableName() As String
		Get
			Return SystemTable.cLINKUIFORMERRORMESSAGE
		End Get
	End Property
	Public ReadOnly Property cnstrLinkUIFormMethodTableName() As String
		Get
			Return SystemTable.cLINKUIFORMMETHOD
		End Get
	End Property
#End Region

#Region "Session and application state"
	Public Const gcsSTANDARDTHEME As String = "Standard"
	' Session key of the signed-in user's clsProfile.
	Public Const gcsSESSION_PROFILE As String = "Profile"
	' Session key of the pages the user went through (clsPageInfoCollection), the current one last.
	Public Const gcsSESSION_PAGEINFOS As String = "PageInfos"
	' Session key of the number of the errors the error page shows.
	Public Const gcK1SESSION_ERROR_NUMBER As String = "ERROR_NUMBER"
	Public Const gcsSESSION_ERROR_COLLECTION As String = "ERROR_COLLECTION"

	''' <summary>The errors reported in the current session, created with the first one.</summary>
	Public ReadOnly Property gobjErrorCollection() As clsErrorCollection
		Get
			Dim objSession As System.Web.SessionState.HttpSessionState = System.Web.HttpContext.Current.Session
			Dim colErrors As clsErrorCollection = CType(objSession(gcsSESSION_ERROR_COLLECTION), clsErrorCollection)
			If colErrors Is Nothing Then
				colErrors = New clsErrorCollection
				objSession(gcsSESSION_ERROR_COLLECTION) = colErrors
			End If
			Return colErrors
		End Get
	End Property

	''' <summary>Keeps a session's errors in application state under their number.</summary>
	Public Sub CopyToApplication(ByVal colErrors As clsErrorCollection)
		System.Web.HttpContext.Current.Application(gcsSESSION_ERROR_COLLECTION & colErrors.Number.ToString) = colErrors
	End Sub
#End Region

#Region "Files"
	''' <summary>The application's folder, where the temporary upload folder lies.</summary>
	Public ReadOnly Property gSysDir() As String
		Get
			Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c) & "/"
		End Get
	End Property
	Public Const gcTEMPFOLDER As String = "temp/"
#End Region

#Region "Sorting"
	' The most sort fields a list offers, and how many the default sort fills in.
	Public Const kintSortLimit As Integer = 10
	Public Const kintSortDefaultLimit As Integer = 3
#End Region

#Region "Helpers"
	Public Function strNewGuid() As String
		Return Guid.NewGuid().ToString
	End Function

	''' <summary>objValue, or objDefault when it is Nothing or DBNull.</summary>
	Public Function IfNull(ByVal objValue As Object, ByVal objDefault As Object) As Object
		If objValue Is Nothing OrElse IsDBNull(objValue) Then Return objDefault
		Return objValue
	End Function

	''' <summary>Line breaks as semicolons.</summary>
	Public Function To_Semi_Colon(ByVal strText As String) As String
		Return Replace(Replace(strText, vbCrLf, ";"), vbLf, ";")
	End Function

	''' <summary>Semicolons as line breaks.</summary>
	Public Function To_Line(ByVal strText As String) As String
		Return Replace(strText, ";", vbCrLf)
	End Function

	''' <summary>Line breaks as colons.</summary>
	Public Function To_Colon(ByVal strText As String) As String
		Return Replace(Replace(strText, vbCrLf, ":"), vbLf, ":")
	End Function

	''' <summary>Text for inside a SQL string literal: each apostrophe doubled. The caller adds the quotes.</summary>
	Public Function SqlString(ByVal strText As String) As String
		If strText Is Nothing Then Return ""
		Return strText.Replace("'", "''")
	End Function
#End Region

End Module
