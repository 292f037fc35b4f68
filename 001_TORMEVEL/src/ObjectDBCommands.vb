Option Strict Off
Option Explicit On


' **************************************************************************
'	ObjectDBCommands : loads the database objects that are named by their
'	type (clsColor, clsEDOC, clsIcon, clsString, ...) through the
'	application database object.
' **************************************************************************
Public Class ObjectDBCommands

	''' <summary>The application database object.</summary>
	Public Shared Function DB() As clsDatabaseBase
		Return gobjDatabase
	End Function

	''' <summary>
	''' The table a type of object lives in: the name provider's property named after the type
	''' (clsColor -> cCOLOR, clsEDOC -> cEDOC), or the type name without "cls" where it has none.
	''' </summary>
	Public Shared Function TableName(ByVal objType As Type) As String
		Dim strEntity As String = objType.Name.Substring(3)
		Dim objSystemTable As clsSystemTableBase = If(gobjDatabase Is Nothing, New clsSystemTableBase, gobjDatabase.SystemTable)
		Dim objProperty As PropertyInfo = objSystemTable.GetType.GetProperty("c" & strEntity, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
		Dim strTable As String = Nothing
		If objProperty IsNot Nothing Then strTable = CStr(objProperty.GetValue(objSystemTable, Nothing))
		Return If(strTable, strEntity)
	End Function

	''' <summary>Builds an object of objType from a row through its (DataRow, clsDatabaseBase) constructor.</summary>
	Public Shared Function CreateFromRow(ByVal objType As Type, ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return CType(Activator.CreateInstance(objType, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, New Object() {objDR, objDatabase}, Nothing), clsDBObjBase)
	End Function

	''' <summary>The object of objType with intID, or Nothing.</summary>
	Public Shared Function GetItem(ByVal intID As Integer, ByVal objType As Type) As clsDBObjBase
		Dim objDR As DataRow = FirstRow(DB.GetItem(TableName(objType), intID))
		If objDR Is Nothing Then Return Nothing
		Return CreateFromRow(objType, objDR, DB)
	End Function

	''' <summary>The first row a SQL text returns, or Nothing.</summary>
	Public Shared Function LoadTextCommand(ByVal strSQL As String) As DataRow
		Return FirstRow(DB.GetDataTableBySQL(strSQL))
	End Function

	''' <summary>The first row a stored-procedure command returns, or Nothing; the command's connection is opened and closed here.</summary>
	Public Shared Function LoadSProcCommand(ByVal objCommand As SqlCommand) As DataRow
		Return FirstRow(Fill(objCommand))
	End Function

	''' <summary>A new collection of objCollectionType holding an object for each row the command returns.</summary>
	Public Shared Function GetList(ByVal objCommand As SqlCommand, ByVal objCollectionType As Type) As Object
		Dim objCollection As Object = Activator.CreateInstance(objCollectionType)
		Dim objItemType As Type = objCollectionType.GetMethod("Add").GetParameters()(0).ParameterType
		For Each objDR As DataRow In Fill(objCommand).Rows
			objCollection.Add(CreateFromRow(objItemType, objDR, DB))
		Next
		Return objCollection
	End Function

	''' <summary>The column names of the help screens' project and module.</summary>
	Public Shared Function PClasses() As clsPClasses
		Return New clsPClasses
	End Function

	Private Shared Function Fill(ByVal objCommand As SqlCommand) As DataTable
		Dim dtRows As New DataTable
		Using objAdapter As New SqlDataAdapter(objCommand)
			objAdapter.Fill(dtRows)
		End Using
		Return dtRows
	End Function

	''' <summary>The first row of a result, or Nothing when there is none.</summary>
	Friend Shared Function FirstRow(ByVal dtRows As DataTable) As DataRow
		If dtRows Is Nothing OrElse dtRows.Rows.Count = 0 Then Return Nothing
		Return dtRows.Rows(0)
	End Function

End Class
