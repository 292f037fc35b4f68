Imports K1.clsProfile
Imports DRMLibrary

''' <summary>
''' The updater's database: TORMEVEL's database object for the connection, in one transaction. A
''' clsDB made with New() builds and tests a connection first (the connection step); GetInstance
''' gives the SQL Server or Oracle one for a connection.
''' </summary>
Public Class clsDB

#Region "Class Level Variables"

	' Objects
	Protected m_objK1DB As TORMEVEL.clsDatabaseBase
	Protected m_objDRMDB As clsDRMDB
	Protected m_objConnectionInfo As clsConnectionInfo
	Protected m_objTransaction As TORMEVEL.clsTransaction

	''' <summary>Where a connection is built from: a stored entry, or the [TEMP] database of temp.ini.</summary>
	Public Enum enumDatabaseSources
		[GLOBAL]
		enuTemp
	End Enum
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

	Public Sub New()
	End Sub

	Public Sub New(ByVal objK1ConnectionInfo As clsConnectionInfo)
		' Initialize K1DB and connect to it
		Open(objK1ConnectionInfo)
	End Sub

	''' <summary>Opens the database of the connection, in a transaction.</summary>
	Private Sub Open(ByVal objK1ConnectionInfo As clsConnectionInfo)
		m_objConnectionInfo = objK1ConnectionInfo
		' TORMEVEL's own database object is there for SQL Server only; the Oracle clsDB opens its own connection.
		If objK1ConnectionInfo.ConnectionType = clsConnectionInfo.enumConnectionType.SQLSERVER Then m_objK1DB = TORMEVEL.clsDatabaseBase.GetInstance(CType(objK1ConnectionInfo.ConnectionType, TORMEVEL.clsDatabaseBase.enumDatabaseType), objK1ConnectionInfo.ConnectionString)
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

	Public Overridable Sub BeginTransaction()
		' Start the transaction for K1
		m_objTransaction = m_objK1DB.BeginTransaction()

	End Sub

	Public Overridable Sub EndTransaction(ByVal blnCommit As Boolean)
		' End the transaction for K1
		m_objK1DB.EndTransaction(m_objTransaction, blnCommit)
		m_objTransaction = Nothing

	End Sub

#Region "Public Sub Procedures"

	Public Overridable Function GetDBType() As TORMEVEL.clsDatabaseBase.enumDatabaseType
		Return m_objK1DB.DatabaseType
	End Function

	Public Sub CreateOtherDatabases()
		' Initialize DRM DB and connect to it
		m_objDRMDB = New clsDRMDB(m_objConnectionInfo.ConnectionString)
	End Sub

	Public Sub ReloadTableInfo()
		' Force the table references to reload
		TORMEVEL.frmLoadApplication.LoadTableInfo(m_objK1DB, m_objK1DB.TableInfo)
	End Sub

	' GetDataTableBySQL()
	'
	' Run a SELECT statement against the database and return the results
	' as a DataTable.
	Public Overridable Function GetDataTableBySQL(ByVal strSQL As String) As DataTable
		Dim objDR As IDataReader
		Dim dtResults As DataTable
		Dim objCol As DataColumn

		Try
			' Execute the SELECT statement
			objDR = m_objK1DB.GetDataTableBySQL(strSQL, m_objTransaction).CreateDataReader()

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

	Public Overridable Sub ExecuteSQL(ByVal strSQL As String)
		If m_objTested IsNot Nothing Then
			m_objTested.ExecuteSQL(strSQL)
			Return
		End If
		m_objK1DB.ExecuteSQL(strSQL, m_objTransaction)
	End Sub

	''' <summary>The rows of a SELECT (GetDataTableBySQL under the name the connection step uses).</summary>
	Public Function GetDataTable(ByVal strSQL As String) As DataTable
		Return If(m_objTested, Me).GetDataTableBySQL(strSQL)
	End Function

	''' <summary>
	''' The .NET connection string of a stored connection (its OLE DB Provider and Persist Security
	''' Info left out).
	''' </summary>
	Public Function BuildConNet(ByVal strConnection As String, ByVal eSource As enumDatabaseSources) As String
		Dim objBuilder As New System.Data.Common.DbConnectionStringBuilder
		objBuilder.ConnectionString = strConnection
		objBuilder.Remove("Provider")
		objBuilder.Remove("Persist Security Info")
		Return objBuilder.ConnectionString
	End Function

	''' <summary>The .NET connection string of the [TEMP] database that the connection step wrote into temp.ini.</summary>
	Public Function BuildConNet(ByVal eSource As enumDatabaseSources) As String
		Dim strFile As String = IO.Path.Combine(CurDir(), "temp.ini")
		If Not IO.File.Exists(strFile) Then Return ""
		Dim strLine As String = IO.File.ReadAllLines(strFile).FirstOrDefault(Function(s) s.StartsWith(clsDatabase.eKey.SystemSpecificSetup.ToString & "="))
		If strLine Is Nothing Then Return ""
		Return BuildConNet(strLine.Substring(strLine.IndexOf("="c) + 1), eSource)
	End Function

	''' <summary>
	''' Opens the connection of the type given and probes it; True when it answers. This clsDB then
	''' works on that connection.
	''' </summary>
	Public Function TestConnection(ByVal strConnection As String, ByVal eConnectionType As clsConnectionInfo.enumConnectionType, ByVal blnSilentMode As Boolean) As Boolean
		Try
			Dim objDB As clsDB = GetInstance(New clsConnectionInfo(eConnectionType, "", strConnection))
			objDB.TestConnection(strConnection)
			m_objTested = objDB
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' The logins the new system tables are used with. This database's users log on through
	''' TORMEVEL's own profiles, so there are no server logins to make.
	''' </summary>
	Public Sub EstablishDynamicLogins()
	End Sub

	''' <summary>The database TestConnection opened, which this clsDB made with New() works on.</summary>
	Private m_objTested As clsDB

	''' <summary>Commits the work done and closes the connection.</summary>
	Public Overridable Sub Dispose()
		If m_objTested IsNot Nothing Then m_objTested.Dispose()
		If m_objK1DB Is Nothing Then Exit Sub
		If m_objTransaction IsNot Nothing Then EndTransaction(True)
		m_objK1DB.Dispose()
		m_objK1DB = Nothing
	End Sub

#End Region

#Region "Public Function Procedures"

	Public Overridable Function GetCurrentDBVersion() As Integer
		Return m_objK1DB.GetDatabaseVersion(m_objTransaction)
	End Function

	''' <summary>The database's type, as the scripts and the silent mode name it (set before Connect).</summary>
	Public Property DBType() As DBTypeEnum
		Get
			If m_objK1DB Is Nothing Then Return m_eDBType
			Return CType(GetDBType(), DBTypeEnum)
		End Get
		Set(ByVal Value As DBTypeEnum)
			m_eDBType = Value
		End Set
	End Property

	Private m_eDBType As DBTypeEnum

	''' <summary>The database's name (SQL Server) or TNS name (Oracle), set before Connect.</summary>
	Public Property Name As String
	Public Property Username As String
	Public Property Password As String

	''' <summary>The connection string of the settings above (the silent mode's).</summary>
	Protected Overridable Function BuildConnectionString() As String
		Throw New NotSupportedException("A connection is built by the SQL Server or Oracle clsDB.")
	End Function

	''' <summary>Opens the database of the settings above, in a transaction.</summary>
	Public Sub Connect()
		Open(New clsConnectionInfo(CType(m_eDBType, clsConnectionInfo.enumConnectionType), Name, BuildConnectionString()))
	End Sub

	''' <summary>Records that the database has reached the version (in the update's transaction).</summary>
	Public Overridable Sub SetCurrentDBVersion(ByVal intVersion As Integer)
		m_objK1DB.ExecuteByValues("INSERT INTO DatabaseVersion (Version) VALUES (" & m_objK1DB.ParameterName("p0") & ")", New Object() {intVersion}, m_objTransaction)
	End Sub

	''' <summary>The database's type, as TORMEVEL names it.</summary>
	Public ReadOnly Property Type() As TORMEVEL.clsDatabaseBase.enumDatabaseType
		Get
			Return GetDBType()
		End Get
	End Property

	Public Sub ExecuteNonQuery(ByVal strSQL As String)
		ExecuteSQL(strSQL)
	End Sub

	Public Overridable Function ExecuteSqlScalar(ByVal strSQL As String) As Object
		Return m_objK1DB.ExecuteScalar(strSQL, m_objTransaction)
	End Function

	Public Function GetDataReader(ByVal strSQL As String) As IDataReader
		Return GetDataTableBySQL(strSQL).CreateDataReader()
	End Function

	''' <summary>A command on the database's connection, in its transaction.</summary>
	Public Function CreateCommand(ByVal strSQL As String) As IDbCommand
		Dim objCommand As IDbCommand = m_objTransaction.Transaction.Connection.CreateCommand()
		objCommand.Transaction = m_objTransaction.Transaction
		objCommand.CommandText = strSQL
		Return objCommand
	End Function

	''' <summary>The SQL that gives the ID of the table's newest row.</summary>
	Public Overridable Function GetIdentityUpdateSQLStatement(ByVal strTableName As String) As String
		Return "SELECT MAX(ID) FROM " & m_objK1DB.SQLWord(strTableName)
	End Function

	''' <summary>Runs a version's update script (Scripts/Version&lt;n&gt;/&lt;database type&gt;/strScriptName).</summary>
	Public Sub RunUpdateScript(ByVal intVersion As Integer, ByVal strScriptName As String)
		ExecuteSQL(clsScriptFromFile.ReadScriptFromFile(intVersion, strScriptName, Me))
	End Sub

	Public Function GetSecurityCode(ByVal objProfile As TORMEVEL.clsProfile) As Integer
		Return m_objDRMDB.Provider.GetSecurityCode(objProfile.IsRegisteredUserProfile)
	End Function

#End Region

#Region "Abstract"

	' A clsDB made with New() has no database of its own type: GetInstance gives the ones that do these.
	Public Overridable Sub TestConnection(ByVal strConnection As String)
		Throw New NotSupportedException("TestConnection(String) needs the SQL Server or Oracle clsDB.")
	End Sub
	Public Overridable Function GetTableConflicts(ByVal arrTables As ArrayList) As DataTable
		Throw New NotSupportedException("GetTableConflicts needs the SQL Server or Oracle clsDB.")
	End Function
	Public Overridable Function GetSP_ParamName(ByVal strField As String) As String
		Throw New NotSupportedException("GetSP_ParamName needs the SQL Server or Oracle clsDB.")
	End Function
	Public Overridable Sub RenameTable(ByVal strTable As String, ByRef strMessage As String)
		Throw New NotSupportedException("RenameTable needs the SQL Server or Oracle clsDB.")
	End Sub
	Public Overridable Sub RenameField(ByVal strTable As String, ByVal strField As String, ByRef strMessage As String)
		Throw New NotSupportedException("RenameField needs the SQL Server or Oracle clsDB.")
	End Sub

#End Region

End Class
