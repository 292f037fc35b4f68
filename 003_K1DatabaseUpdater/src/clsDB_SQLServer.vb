Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports TORMEVEL
Imports System.Collections

Public Class clsDB_SQLServer
	Inherits clsDB

	''' <summary>A SQL Server database described by its settings (the silent mode's), opened by Connect.</summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' Server becomes the data source and the inherited Name becomes the initial catalog.
	''' </summary>
	Public Property Server As String
	Public Property IntegratedSecurity As Boolean

	''' <summary>
	''' The builder quotes values itself; with IntegratedSecurity set, Username and Password are not
	''' put into the string.
	''' </summary>
	Protected Overrides Function BuildConnectionString() As String
		Dim objBuilder As New SqlConnectionStringBuilder With {.DataSource = Server, .InitialCatalog = Name}
		If IntegratedSecurity Then
			objBuilder.IntegratedSecurity = True
		Else
			objBuilder.UserID = Username
			objBuilder.Password = Password
		End If
		Return objBuilder.ConnectionString
	End Function

	Public Sub New(ByVal objK1ConnectionInfo As clsConnectionInfo)
		' Initialize K1DB and connect to it
		MyBase.New(objK1ConnectionInfo)
	End Sub

	''' <summary>
	''' Same probe as the Oracle version: a fresh connection and a query on VW_ARITEMS, with cleanup
	''' and rethrow on any failure.
	''' </summary>
	Public Overrides Sub TestConnection(ByVal strConnection As String)
		Dim objConnection As SqlConnection
		Dim objReader As SqlDataReader

		Try
			' Execute query
			objConnection = New SqlConnection(strConnection)
			objConnection.Open()
			' Try establishing a connection
			objReader = New SqlCommand("SELECT TABLE_ID From VW_ARITEMS WHERE ITEM_ID = '1'", objConnection).ExecuteReader
			objReader.Close()
			objConnection.Close()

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
	End Sub

	Public Overrides Function GetTableConflicts(ByVal arrTables As System.Collections.ArrayList) As DataTable
		Dim strTables As String
		Dim strTable As String

		For Each strTable In arrTables
			If strTable Is Nothing Then
				Continue For
			End If
			' The first name gets only an opening quote and later ones a leading comma, e.g. {"A",
			' Nothing, "B"} gives 'A','B'.
			strTables = strTables & IIf(strTables Is Nothing, "'", ",'") & strTable.Replace("'", "''") & "'"
		Next

		' No table names: an empty list, which matches no table
		If strTables Is Nothing Then strTables = "''"
		' Execute the SP
		Return GetDataTableBySQL("select table_name, conflict_type " & _
								  "from all_dd_conflicts_vw " & _
								  "where table_name in (" & strTables & ")")

	End Function

	Public Overrides Function GetSP_ParamName(ByVal strField As String) As String
		Return "@" & strField
	End Function

	''' <summary>
	''' Runs through m_objK1DB rather than a connection of its own; errors go to strMessage, except
	''' a failure of the re-enabling step in Finally, which propagates.
	''' </summary>
	Public Overrides Sub RenameTable(ByVal strTable As String, ByRef strMessage As String)
		Dim strSQL As String

		Try
			' Execute the update script

			' Disable all constraints
			m_objK1DB.ExecuteSQL("exec sp_MSforeachtable ""ALTER TABLE ? NOCHECK CONSTRAINT all""")

			' e.g. Items gives sp_RENAME 'Items', 'OLD_Items'; quotes in the name are doubled so
			' the literal stays closed.
			strSQL = "sp_RENAME '" & strTable.Replace("'", "''") & "', 'OLD_" & strTable.Replace("'", "''") & "'"
			m_objK1DB.ExecuteSQL(strSQL)
		Catch objException As Exception
			strMessage = objException.Message
		Finally
			' Enable all constraints, also when the renaming failed
			m_objK1DB.ExecuteSQL("exec sp_MSforeachtable ""ALTER TABLE ? CHECK CONSTRAINT all""")
		End Try
	End Sub

	Public Overrides Sub RenameField(ByVal strTable As String, ByVal strField As String, ByRef strMessage As String)
		Dim strSQL As String

		Try
			' Execute the update script
			strSQL = "sp_RENAME '" & strTable.Replace("'", "''") & "." & strField.Replace("'", "''") & "', 'OLD_" & strField.Replace("'", "''") & "', 'COLUMN'"
			m_objK1DB.ExecuteSQL(strSQL)
		Catch objException As Exception
			strMessage = objException.Message
		End Try
	End Sub

End Class
