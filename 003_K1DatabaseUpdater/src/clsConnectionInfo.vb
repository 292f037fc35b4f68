Imports TORMEVEL

Public Class clsConnectionInfo

	Private m_strServerProvider As String
	Private m_strDatabaseSource As String
	Private m_strUserID As String
	Private m_strPassword As String
	Private m_blnChecked As Boolean
	Private m_eConnectionType As enumConnectionType
	Private m_strConnectionString As String

	Public Enum enumConnectionType
		SQLSERVER = 1
		ORACLE = 2
		' The names the connection step uses: no type chosen yet, SQL Server, Oracle.
		enuUnknown = 0
		enuSQL = SQLSERVER
		enuOracle = ORACLE
	End Enum

	''' <summary>No connection yet: for reading the stored GLOBAL and K1 entries.</summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' Parses a stored connection string ("Provider=...;Data Source=...;Initial Catalog=...;User
	''' Id=...;Password=..."): an Oracle provider (OraOLEDB...) makes it Oracle, any other SQL Server.
	''' </summary>
	Public Sub New(ByVal strConnection As String)
		Dim objBuilder As New System.Data.Common.DbConnectionStringBuilder
		objBuilder.ConnectionString = strConnection
		m_strConnectionString = strConnection
		m_strServerProvider = ConnectionValue(objBuilder, "Provider")
		m_eConnectionType = If(m_strServerProvider.StartsWith("Ora", StringComparison.OrdinalIgnoreCase), enumConnectionType.ORACLE, enumConnectionType.SQLSERVER)
		m_strServer = ConnectionValue(objBuilder, "Data Source")
		m_strDatabaseSource = If(m_eConnectionType = enumConnectionType.ORACLE, m_strServer, ConnectionValue(objBuilder, "Initial Catalog"))
		m_strUserID = ConnectionValue(objBuilder, "User Id")
		m_strPassword = ConnectionValue(objBuilder, "Password")
	End Sub

	Private m_strServer As String

	Private Shared Function ConnectionValue(ByVal objBuilder As System.Data.Common.DbConnectionStringBuilder, ByVal strKey As String) As String
		Dim objValue As Object = Nothing
		If objBuilder.TryGetValue(strKey, objValue) Then Return CStr(objValue)
		Return ""
	End Function

	Public ReadOnly Property Server() As String
		Get
			Return m_strServer
		End Get
	End Property

	Public ReadOnly Property Database() As String
		Get
			Return m_strDatabaseSource
		End Get
	End Property

	Public ReadOnly Property UserID() As String
		Get
			Return m_strUserID
		End Get
	End Property

	Public ReadOnly Property Password() As String
		Get
			Return m_strPassword
		End Get
	End Property

	''' <summary>The connection stored under the entry (GLOBAL or K1) in the updater's registry settings; False when there is none.</summary>
	Public Function GetConnectionInfo(ByVal strEntry As String, ByRef strConnection As String) As Boolean
		Dim strSetting As String = GetSetting(strEntry)
		If strSetting = "" OrElse strSetting = "Error" Then Return False
		strConnection = strSetting
		Return True
	End Function

	''' <summary>The type of the connection stored under the entry, and the connection in strConnection.</summary>
	Public Function GetConnectionType(ByVal strEntry As String, ByRef eConnectionType As enumConnectionType, ByRef strConnection As String) As Boolean
		If Not GetConnectionInfo(strEntry, strConnection) Then Return False
		eConnectionType = New clsConnectionInfo(strConnection).ConnectionType
		Return True
	End Function

	Public Sub New(ByVal eConnectionType As enumConnectionType, ByVal strServerProvider As String, ByVal strDatabaseSource As String, ByVal strUserID As String, ByVal strPassword As String, ByVal blnChecked As Boolean)
		' Set member variables
		m_eConnectionType = eConnectionType
		m_strServerProvider = strServerProvider
		m_strDatabaseSource = strDatabaseSource
		m_strUserID = strUserID
		m_strPassword = strPassword
		m_blnChecked = blnChecked
	End Sub

	Public Sub New(ByVal eConnectionType As enumConnectionType, ByVal strDatabaseSource As String, ByVal strConnectionString As String)
		m_eConnectionType = eConnectionType
		m_strDatabaseSource = strDatabaseSource
		m_strConnectionString = strConnectionString
	End Sub

	Public ReadOnly Property ConnectionType() As enumConnectionType
		Get
			Return m_eConnectionType
		End Get
	End Property

	Public ReadOnly Property DatabaseSource() As String
		Get
			Return m_strDatabaseSource
		End Get
	End Property

	' Get the string to connect to a database.
	Public Function GetConnectionString() As String

		If Not m_strConnectionString Is Nothing Then
			Return m_strConnectionString
		Else
			If m_eConnectionType = enumConnectionType.SQLSERVER Then
				Return "Provider=" & m_strServerProvider & ";Persist Security Info=False;Initial Catalog=" & m_strDatabaseSource & ";Data Source=" & m_strDatabaseSource & ";user Id=" & m_strUserID & ";password=" & m_strPassword
			Else ' If it isn't SQLServer it must be Oracle
				Return "Provider=" & m_strServerProvider & ";Persist Security Info=False;Data Source=" & m_strDatabaseSource & ";User Id=" & m_strUserID & ";Password=" & m_strPassword
			End If
		End If
	End Function

	Public ReadOnly Property ConnectionString() As String
		Get
			Return m_strConnectionString
		End Get
	End Property

End Class
