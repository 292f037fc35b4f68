Imports Oracle.DataAccess.Client
Imports System.Collections

Public Class clsDB_Oracle
	Inherits clsDB

	''' <summary>An Oracle database described by its settings (the silent mode's), opened by Connect.</summary>
	Public Sub New()
	End Sub

	Protected Overrides Function BuildConnectionString() As String
		Return "Data Source=" & Name & ";User Id=" & Username & ";Password=" & Password
	End Function

	Public Sub New(ByVal objK1ConnectionInfo As clsConnectionInfo)
		' Initialize K1DB and connect to it
		MyBase.New(objK1ConnectionInfo)
	End Sub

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
		Return Nothing
	End Function

	Public Overrides Function GetSP_ParamName(ByVal strField As String) As String
		Return "@" & strField
	End Function

	Public Overrides Sub RenameTable(ByVal strTable As String, ByRef strMessage As String)

	End Sub

	Public Overrides Sub RenameField(ByVal strTable As String, ByVal strField As String, ByRef strMessage As String)

	End Sub

End Class
