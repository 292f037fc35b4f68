Imports System.Data.SqlTypes
Imports System.Data.SqlClient


''' -----------------------------------------------------------------------------
''' <summary>
''' 	A Filter allows you to build SQL Statements based on user entries. 
''' </summary>
''' -----------------------------------------------------------------------------
Public Class clsFilter
	Inherits clsDBObjBase

	Private m_intFieldID As Integer
	Private m_intForeignKeyFieldID As Integer
	Private m_intFilterByFieldID As Integer
	Private m_eFilterType As clsDBConstants.clsFilterTypes
	Private m_strFilterValue As String

	Public Sub New()
		MyBase.New()
		' The public constructor only sets the object type, and GetItem hands such an empty
		' instance to GetObjectByID.
		m_eObjectType = clsDBConstants.clsObjectTypes.eFilter
	End Sub

	''' <summary>
	''' FilterType is read as an integer and cast to clsFilterTypes. The enum cast does not
	''' check the value, so a number with no matching member is kept as it is.
	''' </summary>
	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
		m_eObjectType = clsDBConstants.clsObjectTypes.eFilter
		With m_objPDBConstants
			' m_strName is not declared in this class; it is filled here from the row alongside
			' the filter's own fields.
			m_strName = GetString(objDR(.Name))
			m_intForeignKeyFieldID = GetInt(objDR(.ForeignKeyFieldID))
			m_intFieldID = GetInt(objDR(.FieldID))
			m_intFilterByFieldID = GetInt(objDR(.FilterByFieldID))
			m_eFilterType = CType(GetInt(objDR(.FilterType)), clsDBConstants.clsFilterTypes)
			m_strFilterValue = GetString(objDR(.FilterValue))
		End With
	End Sub

	Public ReadOnly Property FieldID() As Integer
		Get
			Return m_intFieldID
		End Get
	End Property

	Public ReadOnly Property FilterByFieldID() As Integer
		Get
			Return m_intFilterByFieldID
		End Get
	End Property

	Public ReadOnly Property FilterType() As clsDBConstants.clsFilterTypes
		Get
			Return m_eFilterType
		End Get
	End Property

	Public ReadOnly Property ForeignKeyFieldID() As Integer
		Get
			Return m_intForeignKeyFieldID
		End Get
	End Property

	Public ReadOnly Property FilterValue() As String
		Get
			Return m_strFilterValue
		End Get
	End Property

	Public Overloads Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsFilter
		' CType passes Nothing through unchanged but throws if GetObjectByID returns an object
		' that is not a clsFilter.
		Return CType(GetObjectByID(New clsFilter, intID, objDatabase), clsFilter)
	End Function

	Public Overloads Shared Function GetList(ByVal objField As clsField, ByVal objDatabase As clsDatabaseBase) As clsFilterCollection
		' Filters are matched on ForeignKeyFieldID, not FieldID, against the given field's ID, and
		' come back sorted by Name.
		Dim objCommand As SqlCommand = New SqlCommand( _
		  "SELECT * FROM tblPROSKFILTER WHERE ForeignKeyFieldID = @FieldID ORDER BY Name", CType(objDatabase.CreateConnection(), SqlConnection))
		' The field ID goes in as a typed Int parameter rather than being joined into the SQL
		' text; a Nothing objField throws here before any query runs.
		objCommand.Parameters.Add(New SqlParameter("@FieldID", SqlDbType.Int)).Value = objField.ID

		' The command and its connection are handed to ObjectDBCommands.GetList, which is asked
		' for a clsFilterCollection, and the result is cast to that type.
		Return CType(ObjectDBCommands.GetList(objCommand, GetType(clsFilterCollection)), clsFilterCollection)
	End Function

End Class
