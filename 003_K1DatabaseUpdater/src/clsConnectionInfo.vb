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
	End Enum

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
