Option Strict Off
Option Explicit On

' **************************************************************************
'	clsRecord : the stored values of one record of a table.
' **************************************************************************
Public Class clsRecord

	Private ReadOnly m_objRow As DataRow

	Private Sub New(ByVal objRow As DataRow)
		m_objRow = objRow
	End Sub

	''' <summary>The value of a field, or Nothing when the record or the value is absent.</summary>
	Default Public ReadOnly Property Item(ByVal strFieldName As String) As Object
		Get
			If m_objRow Is Nothing OrElse IsDBNull(m_objRow(strFieldName)) Then Return Nothing
			Return m_objRow(strFieldName)
		End Get
	End Property

	Public Shared Function LoadRecord(ByVal objTable As clsTable, ByVal intID As Integer) As clsRecord
		Return LoadRecord(objTable, intID, Nothing)
	End Function

	Public Shared Function LoadRecord(ByVal objTable As clsTable, ByVal intID As Integer, ByVal objTransaction As clsTransaction) As clsRecord
		Return New clsRecord(ObjectDBCommands.FirstRow(objTable.Database.GetItem(objTable.Name, intID, objTransaction)))
	End Function

End Class
