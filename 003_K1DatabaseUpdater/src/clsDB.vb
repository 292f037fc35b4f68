Imports K1.clsProfile
Imports DRMLibrary

Public MustInherit Class clsDB

#Region "Class Level Variables"

	' Objects
	Protected m_objK1DB As TORMEVEL.clsDatabaseBase
	Protected m_objDRMDB As clsDRMDB
	Protected m_objConnectionInfo As clsConnectionInfo

#End Region

#Region "Properties"

	Public Property K1DB() As TORMEVEL.clsDatabaseBase
		Get
			Return m_objK1DB
		End Get
		Set(ByVal Value As TORMEVEL.clsDatabaseBase)
			m_objK1DB = Value
		End Set
	End Property

	Public Property DRMDB() As clsDRMDB
		Get
			Return m_objDRMDB
		End Get
		Set(ByVal Value As clsDRMDB)
			m_objDRMDB = Value
		End Set
	End Property

	Public Property ConnectionInfo() As clsConnectionInfo
		Get
			Return m_objConnectionInfo
		End Get
		Set(ByVal Value As clsConnectionInfo)
			m_objConnectionInfo = Value
		End Set
	End Property

#End Region

#Region "Constructors"

	Public Sub New(ByVal objK1ConnectionInfo As clsConnectionInfo)

		' Initialize K1DB and connect to it
		m_objK1DB = TORMEVEL.clsDatabaseBase.GetInstance(objK1ConnectionInfo.DatabaseSource, objK1ConnectionInfo.ConnectionString)

		BeginTransaction()

	End Sub

#End Region

	Public Shared Function GetInstance(ByVal objConnectionInfo As clsConnectionInfo) As clsDB
		' Retrieve the provider and return a connection instance
		' based on the provider type
		If objConnectionInfo.ConnectionType = clsConnectionInfo.enumConnectionType.SQLSERVER Then
			Return New clsDB_SQLServer(objConnectionInfo)
		Else
			Return New clsDB_Oracle(objConnectionInfo)
		End If
	End Function

	Public Shadows Sub BeginTransaction()
		' Start the transaction for K1
		m_objK1DB.BeginTransaction()

	End Sub

	Public Sub EndTransaction(ByVal blnCommit As Boolean)
		' End the transaction for K1
		m_objK1DB.EndTransaction(blnCommit)

	End Sub

#Region "Public Sub Procedures"

	Public Function GetDBType() As TORMEVEL.clsDatabaseBase.enumDatabaseType
		Return m_objK1DB.DatabaseType
	End Function

	Public Sub CreateOtherDatabases()
		' Initialize DRM DB and connect to it
		m_objDRMDB = New clsDRMDB(m_objConnectionInfo.ConnectionString)
	End Sub

	Public Sub ReloadTableInfo()
		' Force the table references to reload
		m_objK1DB.LoadTableInfo()
	End Sub

	' GetDataTableBySQL()
	'
	' Run a SELECT statement against the database and return the results
	' as a DataTable.
	Public Function GetDataTableBySQL(ByVal strSQL As String) As DataTable
		Dim objDR As IDataReader
		Dim dtResults As DataTable
		Dim objCol As DataColumn

		Try
			' Execute the SELECT statement
			m_objK1DB.Execute(strSQL, objDR)

			' Build a datatable from that reader
			dtResults = New DataTable
			For intCounter As Integer = 0 To objDR.FieldCount - 1
				objCol = New DataColumn
				objCol.ColumnName = objDR.GetName(intCounter)
				dtResults.Columns.Add(objCol)
			Next

			' Now populate the datatable
			While objDR.Read
				dtResults.LoadDataRow(New Object(objDR.FieldCount - 1) {}, True)
				For intCounter As Integer = 0 To objDR.FieldCount - 1
					dtResults.Rows.Item(dtResults.Rows.Count - 1)(intCounter) = objDR.GetValue(intCounter)
				Next
			End While

			' Finally clean and close the reader on the outgoing side
			objDR.Close()
			objDR = Nothing

			' Return the results
			Return dtResults

		Catch eException As Exception

			' Clean up objects
			If Not objDR Is Nothing Then
				objDR.Close()
				objDR = Nothing
			End If
			Throw eException
		End Try
	End Function

	Public Sub ExecuteSQL(ByVal strSQL As String)
		m_objK1DB.Execute(strSQL)
	End Sub

#End Region

#Region "Public Function Procedures"

	Public Function GetCurrentDBVersion() As Integer
		Return m_objK1DB.GetCurrentDBVersion(m_objDRMDB)
	End Function

	Public Function GetSecurityCode(ByVal objProfile As TORMEVEL.clsProfile) As Integer
		Return m_objDRMDB.Provider.GetSecurityCode(objProfile.IsRegisteredUserProfile)
	End Function

#End Region

#Region "Abstract"

	Public MustOverride Sub TestConnection(ByVal strConnection As String)
	Public MustOverride Function GetTableConflicts(ByVal arrTables As ArrayList) As DataTable
	Public MustOverride Function GetSP_ParamName(ByVal strField As String) As String
	Public MustOverride Sub RenameTable(ByVal strTable As String, ByRef strMessage As String)
	Public MustOverride Sub RenameField(ByVal strTable As String, ByVal strField As String, ByRef strMessage As String)

#End Region

End Class
