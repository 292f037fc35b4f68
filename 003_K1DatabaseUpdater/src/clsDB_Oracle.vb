Imports Oracle.DataAccess.Client
Imports System.Collections

Public Class clsDB_Oracle
	Inherits clsDB

	''' <summary>An Oracle database described by its settings (the silent mode's), opened by Connect.</summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' Name is used as the Data Source, so it must be something ODP.NET can resolve as a data
	''' source, such as a net service name; Username and Password come from the base class's
	''' settings.
	''' </summary>
	Protected Overrides Function BuildConnectionString() As String
		Return "Data Source=" & Name & ";User Id=" & Username & ";Password=" & Password
	End Function

	Public Sub New(ByVal objK1ConnectionInfo As clsConnectionInfo)
		' Initialize K1DB and connect to it
		MyBase.New(objK1ConnectionInfo)
	End Sub

	''' <summary>
	''' Opens its own short-lived connection, separate from m_objOracle, and runs a probe query
	''' against VW_ARITEMS, so success means both the login and that view work; any failure closes
	''' what was opened and is thrown on to the caller.
	''' </summary>
	Public Overrides Sub TestConnection(ByVal strConnection As String)
		Dim objConnection As OracleConnection
		Dim objReader As IDataReader

		Try
			' Execute query
			objConnection = New OracleConnection(strConnection)
			objConnection.Open()

			' Try establishing a connection
			objReader = New OracleCommand("SELECT TABLE_ID From VW_ARITEMS WHERE ITEM_ID = '1'", objConnection).ExecuteReader

			objReader.Close()
			objReader = Nothing

			objConnection.Close()
			objConnection = Nothing

		Catch objException As Exception
			' Cleanup
			If Not objReader Is Nothing Then
				objReader.Close()
				objReader = Nothing
			End If
			If Not objConnection Is Nothing Then
				objConnection.Close()
				objConnection = Nothing
			End If

			Throw objException

		End Try

		Return
	End Sub

	Public Overrides Function GetTableConflicts(ByVal arrTables As System.Collections.ArrayList) As DataTable
		' The tables of the list that the conflicts view (CreateSysTables_Oracle.sql) names.
		Dim strTables As String = String.Join(",", arrTables.Cast(Of String)().Where(Function(s) s IsNot Nothing).Select(Function(s) "'" & s.Replace("'", "''") & "'"))
		' An empty list becomes in (''), which matches no table, so the query stays valid instead
		' of ending in "in ()".
		Return GetDataTableBySQL("select table_name, conflict_type from all_dd_conflicts_vw where table_name in (" & If(strTables = "", "''", strTables) & ")")
	End Function

	Public Overrides Function GetSP_ParamName(ByVal strField As String) As String
		Return "@" & strField
	End Function

	''' <summary>
	''' Failures are reported through strMessage instead of being thrown; on success strMessage is
	''' left as the caller passed it.
	''' </summary>
	Public Overrides Sub RenameTable(ByVal strTable As String, ByRef strMessage As String)
		Try
			ExecuteSQL("ALTER TABLE " & strTable & " RENAME TO OLD_" & strTable)
		Catch objException As Exception
			strMessage = objException.Message
		End Try
	End Sub

	''' <summary>
	''' Renames the column to OLD_ plus its name inside the same table, reporting errors the same
	''' way as RenameTable.
	''' </summary>
	Public Overrides Sub RenameField(ByVal strTable As String, ByVal strField As String, ByRef strMessage As String)
		Try
			ExecuteSQL("ALTER TABLE " & strTable & " RENAME COLUMN " & strField & " TO OLD_" & strField)
		Catch objException As Exception
			strMessage = objException.Message
		End Try
	End Sub

	' The database's own connection and transaction, through ODP.NET: TORMEVEL has no Oracle database object.
	Private m_objOracle As OracleConnection
	Private m_objOracleTransaction As OracleTransaction

	''' <summary>
	''' m_objOracle is created only here, so GetDataTableBySQL, ExecuteSQL, ExecuteSqlScalar and
	''' SetCurrentDBVersion all need this call first.
	''' </summary>
	Public Overrides Sub BeginTransaction()
		m_objOracle = New OracleConnection(m_objConnectionInfo.ConnectionString)
		m_objOracle.Open()
		m_objOracleTransaction = m_objOracle.BeginTransaction()
	End Sub

	''' <summary>
	''' Must follow BeginTransaction, since the transaction object is used directly; the connection
	''' stays open until Dispose.
	''' </summary>
	Public Overrides Sub EndTransaction(ByVal blnCommit As Boolean)
		If blnCommit Then m_objOracleTransaction.Commit() Else m_objOracleTransaction.Rollback()
		m_objOracleTransaction = Nothing
	End Sub

	Public Overrides Function GetDBType() As TORMEVEL.clsDatabaseBase.enumDatabaseType
		Return TORMEVEL.clsDatabaseBase.enumDatabaseType.Oracle
	End Function

	Public Overrides Function GetDataTableBySQL(ByVal strSQL As String) As DataTable
		Dim dtResults As New DataTable
		dtResults.Load(New OracleCommand(strSQL, m_objOracle, m_objOracleTransaction).ExecuteReader())
		Return dtResults
	End Function

	Public Overrides Sub ExecuteSQL(ByVal strSQL As String)
		Call New OracleCommand(strSQL, m_objOracle, m_objOracleTransaction).ExecuteNonQuery()
	End Sub

	Public Overrides Function ExecuteSqlScalar(ByVal strSQL As String) As Object
		Return New OracleCommand(strSQL, m_objOracle, m_objOracleTransaction).ExecuteScalar()
	End Function

	''' <summary>
	''' MAX gives the highest version recorded; if DatabaseVersion has no rows the result is DBNull
	''' and CInt throws.
	''' </summary>
	Public Overrides Function GetCurrentDBVersion() As Integer
		Return CInt(ExecuteSqlScalar("SELECT MAX(Version) FROM DatabaseVersion"))
	End Function

	''' <summary>
	''' Adds a new row rather than updating one, so earlier versions stay in the table and
	''' GetCurrentDBVersion reads the largest.
	''' </summary>
	Public Overrides Sub SetCurrentDBVersion(ByVal intVersion As Integer)
		Dim objCommand As New OracleCommand("INSERT INTO DatabaseVersion (Version) VALUES (" & GetSP_ParamName("Version") & ")", m_objOracle, m_objOracleTransaction)
		' The parameter name comes from the same GetSP_ParamName call as the placeholder in the
		' SQL text, so both read "@Version".
		objCommand.Parameters.Add(GetSP_ParamName("Version"), intVersion)
		objCommand.ExecuteNonQuery()
	End Sub

	''' <summary>
	''' Returns SQL text only; the caller runs it to get the table's largest ID.
	''' </summary>
	Public Overrides Function GetIdentityUpdateSQLStatement(ByVal strTableName As String) As String
		Return "SELECT MAX(ID) FROM " & strTableName
	End Function

	''' <summary>
	''' Commits any transaction still open before closing, and does nothing on a second call because
	''' m_objOracle is then Nothing.
	''' </summary>
	Public Overrides Sub Dispose()
		If m_objOracle Is Nothing Then Exit Sub
		If m_objOracleTransaction IsNot Nothing Then EndTransaction(True)
		m_objOracle.Close()
		m_objOracle = Nothing
	End Sub

End Class
