' Holds a user's profile row: administrator flags, scan and table-list settings, the default
' language ID, the security group ID, the user's names and an eagerly loaded clsPerson. Login,
' GetDefault and GetItem all build it through clsDBObjBase.GetItem and c_objCreator.
' AssignSecurityGroup must then run to turn the stored group ID into a clsSecurityGroup. Access
' checks read the administrator flag or query the security links by group ID. Record locking keeps
' the holder's person ID in application state under the caller's key, and keeps the lock object
' under a fresh GUID key remembered in the session.
Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class clsProfile
	Inherits clsDBObjBase

	Private m_intPersonID As Integer
	Private m_objPerson As clsPerson
	Private m_intLanguageID As Integer
	Private m_objLanguage As clsLanguage
	Private m_intBackgroundID As Integer
	Private m_objBackground As clsBackground
	Private m_intFontID As Integer
	Private m_objFont As clsFont
	Private m_intHeadingFontID As Integer
	Private m_objHeadingFont As clsFont
	Private m_intButtonFontID As Integer
	Private m_objButtonFont As clsFont
	Private m_intSecurityGroupID As Integer
	Private m_blnEnableScan As Boolean
	Private m_objSecurityGroup As clsSecurityGroup
	Private m_intDefaultLanguageID As Integer

	Private m_blnIsAdministrator As Boolean
	Private m_blnDisplayTableList As Boolean
	Private m_blnIsGEMAdmin As Boolean
	Private m_blnIsCaptureAdmin As Boolean
	Private m_blnIsRegisteredUserProfile As Boolean
	''' <summary>
	''' Created with the instance, so UserInfo never returns Nothing. The row constructor fills the
	''' FirstName and LastName keys.
	''' </summary>
	Private m_colUserInfo As New Hashtable


	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrProfileTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)

		m_strTableName = cnstrProfileTableName

		'***************** Add special items here *********************

		m_blnEnableScan = blnConvToBoo(objDR("EnableScan"))
		' The Language column gives only the default language ID; the Language property object is
		' not loaded from it.
		m_intDefaultLanguageID = intConvToInt(objDR("Language"))

		m_blnIsAdministrator = blnConvToBoo(objDR("IsAdministrator"))
		m_blnDisplayTableList = blnConvToBoo(objDR("DisplayTableList"))
		m_blnIsGEMAdmin = blnConvToBoo(objDR("IsGEMAdmin"))
		m_blnIsCaptureAdmin = blnConvToBoo(objDR("IsCaptureAdmin"))
		' Inverted: a True IsDefault column gives False here, and a False one gives True.
		m_blnIsRegisteredUserProfile = Not blnConvToBoo(objDR("IsDefault"))
		m_intSecurityGroupID = intConvToInt(objDR("SecurityGroupID"))
		m_intPersonID = intConvToInt(objDR("PersonID"))
		' The person is fetched at once, with one extra query per profile; with PersonID 0 it
		' stays Nothing. Lock_Record and UnLock_Record read m_objPerson.ID, so they need a profile
		' that has a person.
		If m_intPersonID > 0 Then m_objPerson = clsPerson.GetItem(m_intPersonID, objDatabase)
		m_colUserInfo("FirstName") = strConvToStr(objDR("FirstName"))
		m_colUserInfo("LastName") = strConvToStr(objDR("LastName"))

	End Sub


	Public Property Person() As clsPerson
		Get
			Return m_objPerson
		End Get
		Set(ByVal Value As clsPerson)
			m_objPerson = Value
			' The object and its ID change together. Assigning Nothing throws on reading Value.ID.
			m_intPersonID = Value.ID
		End Set
	End Property

	Public Property Language() As clsLanguage
		Get
			Return m_objLanguage
		End Get
		Set(ByVal Value As clsLanguage)
			' Only the object is stored, so Nothing is accepted here, as it is for Background and
			' the three font properties.
			m_objLanguage = Value
		End Set
	End Property

	Public Property Background() As clsBackground
		Get
			Return m_objBackground
		End Get
		Set(ByVal Value As clsBackground)
			m_objBackground = Value
		End Set
	End Property

	Public Property Font() As clsFont
		Get
			Return m_objFont
		End Get
		Set(ByVal Value As clsFont)
			m_objFont = Value
		End Set
	End Property

	Public Property HeadingFont() As clsFont
		Get
			Return m_objHeadingFont
		End Get
		Set(ByVal Value As clsFont)
			m_objHeadingFont = Value
		End Set
	End Property

	Public Property ButtonFont() As clsFont
		Get
			Return m_objButtonFont
		End Get
		Set(ByVal Value As clsFont)
			m_objButtonFont = Value
		End Set
	End Property

	Public Property EnableScan() As Boolean
		Get
			Return m_blnEnableScan
		End Get
		Set(ByVal Value As Boolean)
			m_blnEnableScan = Value
		End Set
	End Property

	Public Property SecurityGroup() As clsSecurityGroup
		Get
			Return m_objSecurityGroup
		End Get
		Set(ByVal Value As clsSecurityGroup)
			m_objSecurityGroup = Value
			' The ID is updated too, and HasMethodAccess reads that ID rather than the object.
			' Assigning Nothing throws.
			m_intSecurityGroupID = Value.ID
		End Set
	End Property

	Public Property DefaultLanguageID() As Integer
		Get
			Return m_intdefaultlanguageID
		End Get
		Set(ByVal Value As Integer)
			m_intdefaultlanguageID = value
		End Set
	End Property

	Public ReadOnly Property IsAdministrator() As Boolean
		Get
			Return m_blnIsAdministrator
		End Get
	End Property

	Public ReadOnly Property DisplayTableList() As Boolean
		Get
			Return m_blnDisplayTableList
		End Get
	End Property

	''' <summary>The tables of the profile's database, by name.</summary>
	Public ReadOnly Property Tables() As clsTableDictionary
		Get
			' TableInfo belongs to the database object. frmLoadApplication.LoadTableInfo fills it
			' once, and every later read through the same database reuses it.
			If m_objDatabase.TableInfo Is Nothing Then
				m_objDatabase.TableInfo = New clsTableInfo
				frmLoadApplication.LoadTableInfo(m_objDatabase, m_objDatabase.TableInfo)
			End If
			Return m_objDatabase.TableInfo.Tables
		End Get
	End Property

	''' <summary>A profile a user logs on with, not the default profile that stands for no one.</summary>
	Public ReadOnly Property IsRegisteredUserProfile() As Boolean
		Get
			Return m_blnIsRegisteredUserProfile
		End Get
	End Property

	Public ReadOnly Property IsGEMAdministrator() As Boolean
		Get
			Return m_blnIsGEMAdmin
		End Get
	End Property

	Public ReadOnly Property IsCaptureAdministrator() As Boolean
		Get
			Return m_blnIsCaptureAdmin
		End Get
	End Property

	''' <summary>The table the user is working on.</summary>
	Public Property CurrentTable() As clsTable

	''' <summary>The name of the application the user works in.</summary>
	Public ReadOnly Property CurrentApplicationName() As String
		Get
			Return GetType(clsProfile).Assembly.GetName().Name
		End Get
	End Property

	''' <summary>The version of the application the user works in.</summary>
	Public ReadOnly Property UIVersion() As System.Version
		Get
			Return GetType(clsProfile).Assembly.GetName().Version
		End Get
	End Property

	Public ReadOnly Property Version() As String
		Get
			Return Me.UIVersion.ToString
		End Get
	End Property

	''' <summary>Whether the application runs as a full or a training version.</summary>
	Public Enum enumVersionType
		Full = 1
		Training = 2
	End Enum

	Public ReadOnly Property VersionType() As enumVersionType
		Get
			' Training only when a database is present and flags TrainingVersion. With no
			' database, the profile reports Full.
			Return If(m_objDatabase IsNot Nothing AndAlso m_objDatabase.TrainingVersion, enumVersionType.Training, enumVersionType.Full)
		End Get
	End Property

	''' <summary>The name of the machine the application runs on.</summary>
	Public ReadOnly Property ServerName() As String
		Get
			Return Environment.MachineName
		End Get
	End Property

	Public ReadOnly Property FullServerName() As String
		Get
			' Resolves the local host name through DNS on every read. It throws a SocketException
			' if resolution fails.
			Return System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName()).HostName
		End Get
	End Property

	''' <summary>The user's "FirstName" and "LastName".</summary>
	Public ReadOnly Property UserInfo() As Hashtable
		Get
			Return m_colUserInfo
		End Get
	End Property

	''' <summary>The text of an error message, or its number when the database has no such message.</summary>
	Public Function GetResourceString(ByVal intErrorMessageID As Integer) As String
		Dim objMessage As clsErrorMessage = clsErrorMessage.GetItem(intErrorMessageID, m_objDatabase)
		' With no message row, ID 1234 comes back as the text "1234".
		If objMessage Is Nothing Then Return intErrorMessageID.ToString
		Return objMessage.Name
	End Function

	Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsProfile

		Return DirectCast(clsDBObjBase.GetItem(intID, cnstrProfileTableName, _
		 AddressOf c_objCreator, objDatabase), clsProfile)

	End Function

	Public Shared Function Login(ByVal strUserName As String, ByVal strPassword As String, ByVal objDatabase As clsDatabaseBase) As clsProfile

		' Uses the base class's keyed GetItem under "Login". The user name and password go in as
		' name/value pairs with ReturnType "Profile", and the result is cast to clsProfile.
		Return DirectCast(clsDBObjBase.GetItem("Login", cnstrProfileTableName, _
		 AddressOf c_objCreator, objDatabase, "*", "UserName", strUserName, "Password", strPassword, "ReturnType", "Profile"), clsProfile)

	End Function

  Public Shared Function GetDefault(ByVal objDatabase As clsDatabaseBase) As clsProfile

    ' The same keyed lookup as Login, under the key "GetDefault", with only the ReturnType pair.
    Return DirectCast(clsDBObjBase.GetItem("GetDefault", cnstrProfileTableName, _
     AddressOf c_objCreator, objDatabase, "*", "ReturnType", "Profile"), clsProfile)

  End Function


	Public Function HasAccess(ByVal intSecurityID As Integer) As Boolean

		' The administrator flag alone decides the result; intSecurityID does not change it.
		Return m_blnIsAdministrator

	End Function

	''' <summary>
	''' Whether the profile may use a method on a table: its security group is linked to that
	''' method of the table.
	''' </summary>
	Public Function HasMethodAccess(ByVal objTable As clsTable, ByVal eMethod As clsDBConstants.Methods) As Boolean

		' A missing table, or a group ID of 0 or less, denies access without querying the
		' database.
		If objTable Is Nothing OrElse m_intSecurityGroupID <= 0 Then Return False

		Dim objSQL As New clsSQL
		Dim strLink As String = m_objDatabase.SystemTable.cLINKSECURITYGROUPTABLEMETHOD
		Dim strTableMethod As String = m_objDatabase.SystemTable.cTABLEMETHOD

		' Joins the link table to the table-method table and filters on this group, table and
		' method. For example, with group 5, table 12 and method value 3, any link row whose table
		' method has TableID 12 and MethodID 3 grants access.
		objSQL.AppendTables(strLink & ", " & strTableMethod)
		objSQL.AppendFieldList(strLink & ", ID")
		objSQL.AppendFilter(strLink & ", TableMethodID", "=", strTableMethod & ", ID")
		objSQL.AppendFilter(strLink & ", SecurityGroupID", "=", m_intSecurityGroupID)
		objSQL.AppendFilter(strTableMethod & ", TableID", "=", objTable.ID)
		objSQL.AppendFilter(strTableMethod & ", MethodID", "=", CInt(eMethod))
		Return m_objDatabase.GetDataRows(objSQL).Count > 0

	End Function


	Public Function Lock_Record(ByRef Application As HttpApplicationState, _
	ByVal strRecordLockKey As String, _
	ByVal Session As System.Web.SessionState.HttpSessionState, _
	ByRef objLock As clsRecordLock) As Boolean
		'-----------------------------------------------------------
		'Locks a record
		'-----------------------------------------------------------

		Dim strKey As String
		Dim intHolderID As Integer

		' The check and the taking of the lock are one step for the whole application.
		Application.Lock()
		' A Return False inside Try still passes through Finally, so the application lock is
		' released on every path.
		Try
			'check that is has not already been locked
			intHolderID = intConvToInt(Application.Contents(strRecordLockKey))
			' Any positive holder refuses the lock, including this same person locking twice. For
			' example, if the key already holds person 7, a second call returns False and stores
			' nothing.
			If intHolderID > 0 Then
				Return False
			Else
				'Stores the person as the lock holder
				Application.Contents(strRecordLockKey) = m_objPerson.ID

				'stores the lock record
				strKey = strNewGuid()
				' The lock object is stored under a new GUID key. The session keeps that key, so
				' UnLock_Record can find and clear the object.
				Application.Contents(strKey) = objLock

				'Link the key between session and Application
				Session("RecordLockKey") = strKey
			End If
		Finally
			Application.UnLock()
		End Try

		Return True

	End Function

	Public Function UnLock_Record(ByRef Application As HttpApplicationState, _
	ByVal strRecordLockKey As String, ByVal Session As System.Web.SessionState.HttpSessionState) As Boolean
		'-----------------------------------------------------------
		'UnLocks a record
		'-----------------------------------------------------------
		Dim strKey As String
		Dim intHolderID As Integer
		Dim objLock As clsRecordLock

		'check that is has not already been locked
		intHolderID = intConvToInt(Application.Contents(strRecordLockKey))
		' Release is allowed when the record has no holder or is held by this profile's person. If
		' another person holds it, the method returns False and leaves application state
		' unchanged.
		If intHolderID = 0 OrElse intHolderID = m_objPerson.ID Then

			'Remove person as lock holder
			Application.Contents(strRecordLockKey) = Nothing

			'Get existing record
			strKey = strConvToStr(Session("RecordLockKey"))
			' An empty session key means this session stored no lock object, so only the holder
			' entry is cleared.
			If strKey <> vbNullString Then
				objLock = DirectCast(Application.Contents(strKey), clsRecordLock)

				'Remove objRecordLock
				Application.Contents(strKey) = Nothing
			End If

		Else
			Return False
		End If


		Return True

	End Function


	Public Function GetSecurityWhereClause() As String

		Dim objLink As clsLinkSecurityGroupTable

		' As HasAccess: an administrator sees every record, other profiles those no security restricts.
		If m_blnIsAdministrator Then Return ""
		Return "SecurityID IS NULL"

		For Each objLink In clsLinkSecurityGroupTable.GetList(m_objSecurityGroup, m_objDatabase)

		Next

	End Function


	Public Sub AssignSecurityGroup(ByVal colSecurityGroups As clsSecurityGroupDictionary)

		With colSecurityGroups
			' Looks up the group by the ID read from the row. Until this runs, SecurityGroup stays
			' Nothing after loading.
			m_objSecurityGroup = .ItemByID(m_intSecurityGroupID)
		End With

	End Sub


	Public Sub SetupProfile(ByVal Application As HttpApplicationState, _
	ByVal Session As System.Web.SessionState.HttpSessionState)

		SaveProfileImages()

	End Sub


	Private Sub SaveProfileImages()

	End Sub


	''' <summary>
	''' The factory given to clsDBObjBase, so GetItem, Login and GetDefault return clsProfile
	''' instances built by the row constructor.
	''' </summary>
	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsProfile(objDR, objDatabase)
	End Function

End Class
