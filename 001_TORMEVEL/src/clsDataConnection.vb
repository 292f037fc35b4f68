Option Strict Off
Option Explicit On

' **************************************************************************
'	clsDataConnection : runs a statement written with positional "?"
'	parameter markers on the application database, and hands back its rows
'	as a table or one at a time.
' **************************************************************************
Public Class clsDataConnection

	Private ReadOnly m_objDatabase As clsDatabaseBase
	Private ReadOnly m_colParameters As New ArrayList
	Private m_dtRows As DataTable
	Private m_intNextRow As Integer

	Public Sub New()
		Me.New(gobjDatabase)
	End Sub

	Public Sub New(ByVal objDatabase As clsDatabaseBase)
		m_objDatabase = objDatabase
	End Sub

	''' <summary>The statement; setting it starts a new read.</summary>
	Public Property SQLstatement() As String
		Get
			Return m_strSQL
		End Get
		Set(ByVal Value As String)
			m_strSQL = Value
			m_dtRows = Nothing
		End Set
	End Property
	Private m_strSQL As String

	''' <summary>The parameters in the order of the statement's "?" markers.</summary>
	Public ReadOnly Property Parameters() As ArrayList
		Get
			Return m_colParameters
		End Get
	End Property

	''' <summary>
	''' A parameter of the application database's own kind with the name and value; the one
	''' passed in only says a parameter is wanted (Mono's OleDb parameters keep no value).
	''' </summary>
	Public Function MakeParameter(ByVal objParameter As IDataParameter, ByVal strName As String, ByVal objValue As Object) As IDataParameter
		Return m_objDatabase.CreateCommandParameter(strName, If(objValue, DBNull.Value))
	End Function

	''' <summary>Runs the statement, each "?" outside quotes bound to the next parameter's value.</summary>
	Public Function GetDataTable() As DataTable
		Dim objText As New StringBuilder
		Dim blnQuoted As Boolean = False
		Dim intMarker As Integer = 0
		For Each chrNext As Char In m_strSQL
			If chrNext = "'"c Then blnQuoted = Not blnQuoted
			If chrNext = "?"c AndAlso Not blnQuoted Then
				objText.Append(m_objDatabase.ParameterName("p" & intMarker.ToString))
				intMarker += 1
			Else
				objText.Append(chrNext)
			End If
		Next
		Dim colValues As New ArrayList
		For Each objParameter As IDataParameter In m_colParameters
			colValues.Add(objParameter.Value)
		Next
		m_dtRows = m_objDatabase.GetDataTableByValues(objText.ToString, colValues)
		m_intNextRow = 0
		Return m_dtRows
	End Function

	''' <summary>The next row of the statement's result, running it first; Nothing after the last.</summary>
	Public Function GetDataRow() As DataRow
		If m_dtRows Is Nothing Then GetDataTable()
		If m_intNextRow >= m_dtRows.Rows.Count Then Return Nothing
		m_intNextRow += 1
		Return m_dtRows.Rows(m_intNextRow - 1)
	End Function

End Class
