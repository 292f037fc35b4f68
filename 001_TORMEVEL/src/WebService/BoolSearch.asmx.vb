' Web methods behind a boolean search: they describe the fields of a table that a profile may see,
' check a query's syntax and list its variables, and save, list and load boolean saved searches.
' Each method except GetDataPage first calls Validate and raises a client SoapException when that
' fails, while GetDataPage hands all its arguments to GET_PAGE. Most methods report a failure on
' the caller's input through the ByRef strException, with a False or Nothing result, rather than
' by throwing. CheckSyntax and LoadVariables both build a clsQuery for the base table and profile
' and break the query down before reading it. The saved-search methods all work on the
' saved-search system table, keyed by profile, table and the BOOLEAN search type.
Namespace WebService
	<System.Web.Services.WebService([Namespace]:="http://tempuri.org/K1WS/BoolSearch")> _
	Public Class BoolSearch
		Inherits clsWebServiceBase
#Region "Column Constants"
		''' <summary>
		''' Column names of the table GetTableFieldInfo returns, listed in the order in which its
		''' rows fill them.
		''' </summary>
		Public Const g_cCOL_BOOL_FIELD As String = "Field"
		Public Const g_cCOL_BOOL_CAPTION As String = "Caption"
		Public Const g_cCOL_BOOL_SORT As String = "SortOrder"
		Public Const g_cCOL_BOOL_DATATYPE As String = "DataType"
		Public Const g_cCOL_BOOL_ISFKEY As String = "isForeignKey"
		Public Const g_cCOL_BOOL_FKEYTABLE As String = "ForeignKeyTable"
		Public Const g_cCOL_BOOL_DATETYPE As String = "DateType"
		Public Const g_cCOL_BOOL_ISMULTILINE As String = "isMultiLine"
		Public Const g_cCOL_BOOL_LENGTH As String = "Length"
		Public Const g_cCOL_BOOL_SCALE As String = "Scale"
#End Region

#Region " Web Services Designer Generated Code "

		'This call is required by the Web Services Designer.
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
			'CODEGEN: This procedure is required by the Web Services Designer
			'Do not modify it using the code editor.
		End Sub

		'Required by the Web Services Designer
		Private components As System.ComponentModel.IContainer

		'Required by the Web Services Designer
		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		End Sub

#End Region

		<System.Web.Services.WebMethod(enableSession:=True)> Public Function GetDataPage(ByVal strTableName As String, ByVal intProfileID As Int32, _
   ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Int32, ByVal intRecordCount As Int32, _
   ByRef intFirstRow As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByRef strSort As String, _
   ByVal blnSortDate As Boolean, ByVal blnEqualTo As Boolean) As DataSet
			' Every argument, the ByRef intFirstRow and strSort included, goes to GET_PAGE
			' unchanged and in the same order.
			Return GET_PAGE(strTableName, intProfileID, strSearchField, blnForward, intPageSize, intRecordCount, intFirstRow, strFilterValue, intRecordID, strSort, blnSortDate, blnEqualTo)
		End Function

		''' <summary>A row for each field of the table the profile may see, with the columns above.</summary>
		<System.Web.Services.WebMethod(enableSession:=True)> Public Function GetTableFieldInfo(ByVal strTableName As String, ByVal intUserProfileID As Integer) As DataSet
			' Validate is called before anything else, and a failure ends the call as a SOAP
			' client fault rather than as an empty result.
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			Dim objTable As clsTable = GetTable_byName(strTableName)
			' The table is named after strTableName, and its columns are added without a type, so
			' each is a String column and every value below is stored as text, including the
			' Booleans and the enum numbers.
			Dim objInfo As New DataTable(strTableName)
			For Each strColumn As String In New String() {g_cCOL_BOOL_FIELD, g_cCOL_BOOL_CAPTION, g_cCOL_BOOL_SORT, g_cCOL_BOOL_DATATYPE, g_cCOL_BOOL_ISFKEY, _
			 g_cCOL_BOOL_FKEYTABLE, g_cCOL_BOOL_DATETYPE, g_cCOL_BOOL_ISMULTILINE, g_cCOL_BOOL_LENGTH, g_cCOL_BOOL_SCALE}
				objInfo.Columns.Add(strColumn)
			Next
			' Only the field IDs that GetTableFieldIDs gives for the profile become rows, one
			' each, in the order it yields them.
			For Each intFieldID As Integer In GetTableFieldIDs(objTable, GetUserProfile_byID(intUserProfileID))
				Dim objField As clsField = objTable.Fields(intFieldID)
				' The date type and the multi-line flag in the value types of clsQuery.
				Dim eDateType As clsQuery.enumValueType = 0
				If objField.DataType = SqlDbType.Date Then eDateType = clsQuery.enumValueType.DATEONLY
				If objField.DataType = SqlDbType.DateTime Then eDateType = clsQuery.enumValueType.DATETIME
				If objField.DataType = SqlDbType.Time Then eDateType = clsQuery.enumValueType.TIMEONLY
				' A field counts as a foreign key when ForeignTableID is above 0, and only then is
				' the foreign table's name looked up in the application's table dictionary;
				' otherwise that column is empty. A field is multi-line when it is NText or longer
				' than 255, so a field of length 300 gives True and one of length 255 gives False.
				objInfo.Rows.Add(objField.Name, objField.CaptionText, objField.SortOrder, CInt(objField.DataType), objField.ForeignTableID > 0, _
				 If(objField.ForeignTableID > 0, CType(Application("Tables"), clsTableDictionary).Item(objField.ForeignTableID).Name, ""), CInt(eDateType), _
				 objField.DataType = SqlDbType.NText OrElse objField.Length > 255, objField.Length, objField.Scale)
			Next
			Dim objDS As New DataSet
			objDS.Tables.Add(objInfo)
			Return objDS
		End Function

		<System.Web.Services.WebMethod(enableSession:=True)> Public Function CheckSyntax(ByVal strQuery As String, ByRef strException As String, _
			ByRef strXML As String, ByRef blnHasVariables As Boolean, ByVal strBaseTable As String, ByVal intProfileID As Integer) As Boolean
			' Validate runs outside the Try, so its SoapException reaches the caller instead of
			' becoming a False result.
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' The query broken down against the base table's schema: its XML and whether it has
			' variables, or the reason it cannot be read.
			Try
				' Errors from building the query object land in the Catch as well as errors from
				' breaking it down, and the Using disposes the query on both paths.
				Using objQuery As clsQuery = clsQuery.GetQueryObject(strQuery, GetDatabaseObject(), strBaseTable, GetUserProfile_byID(intProfileID))
					objQuery.BreakDownQuery()
					strXML = objQuery.XML
					blnHasVariables = objQuery.HasVariables
				End Using
				Return True
			Catch ex As Exception
				strException = ex.Message
				Return False
			End Try
		End Function

		''' <summary>The XML of the variables' values in objDS.</summary>
		<System.Web.Services.WebMethod(enableSession:=True)> Public Function GetVariableXML( _
		ByRef strXML As String, ByVal objDS As DataSet, ByRef strException As String) As Boolean
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' Only a missing DataSet is reported as a failure; an empty one still has its XML
			' returned.
			If objDS Is Nothing Then
				strException = "There are no variables."
				Return False
			End If
			' GetXml gives the DataSet's data as XML, without its schema.
			strXML = objDS.GetXml()
			Return True
		End Function

		''' <summary>
		''' Declared as Object, but every path returns a boxed Boolean: False when the table name is
		''' unknown, and True once the row is written.
		''' </summary>
		<System.Web.Services.WebMethod(enableSession:=True)> Public Function SaveSearch( _
			ByRef intID As Integer, ByVal strName As String, ByVal strXML As String, _
			ByVal intProfileID As Integer, ByVal strTable As String, ByVal intSecurityID As Integer, ByRef strException As String) As Object
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' A new boolean saved search of the profile for the table, or the one intID names changed.
			Dim objTable As clsTable = GetTable_byName(strTable)
			' The table is checked even for an update, where its ID is not written, so an unknown
			' name stops both paths.
			If objTable Is Nothing Then
				strException = "There is no table " & strTable & "."
				Return False
			End If
			Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
			Dim strSavedSearch As String = objDatabase.SQLWord(objDatabase.SystemTable.cSAVEDSEARCH)
			' A security ID of 0 or below is stored as NULL; for example, 0 gives DBNull.Value and
			' 7 gives 7.
			Dim objSecurity As Object = If(intSecurityID > 0, CObj(intSecurityID), DBNull.Value)
			' A positive intID updates only that row's name, XML and security, and its table,
			' profile and search type stay as saved.
			If intID > 0 Then
				objDatabase.ExecuteByValues("UPDATE " & strSavedSearch & " SET Name = " & objDatabase.ParameterName("p0") & ", SearchXML = " & objDatabase.ParameterName("p1") & _
				 ", SecurityID = " & objDatabase.ParameterName("p2") & " WHERE ID = " & objDatabase.ParameterName("p3"), New Object() {strName, strXML, objSecurity, intID}, Nothing)
			Else
				' The values go in as parameters p0 to p5 in the order of the column list, with
				' the search type fixed to BOOLEAN.
				objDatabase.ExecuteByValues("INSERT INTO " & strSavedSearch & " (Name, SecurityID, TableID, ProfileID, SearchType, SearchXML) VALUES (" & objDatabase.ParameterName("p0") & ", " & _
				 objDatabase.ParameterName("p1") & ", " & objDatabase.ParameterName("p2") & ", " & objDatabase.ParameterName("p3") & ", " & objDatabase.ParameterName("p4") & ", " & _
				 objDatabase.ParameterName("p5") & ")", New Object() {strName, objSecurity, objTable.ID, intProfileID, CInt(frmMask.enumSavedSearchType.BOOLEAN), strXML}, Nothing)
				' The new ID is read back as the highest ID among the profile's saved searches, so
				' it names the new row only if that row got the largest ID for this profile.
				intID = CInt(objDatabase.GetDataTableByValues("SELECT MAX(ID) FROM " & strSavedSearch & " WHERE ProfileID = " & objDatabase.ParameterName("p0"), New Object() {intProfileID}).Rows(0)(0))
			End If
			Return True
		End Function

		''' <summary>The ID and name of each boolean search the profile saved for the table.</summary>
		<System.Web.Services.WebMethod(enableSession:=True)> Public Function GetSavedSearchList( _
			ByVal intProfileID As Integer, ByVal strTable As String, ByRef strException As String) As DataSet
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			Dim objTable As clsTable = GetTable_byName(strTable)
			If objTable Is Nothing Then
				strException = "There is no table " & strTable & "."
				Return Nothing
			End If
			Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
			' Only the profile's BOOLEAN searches for this table are listed, ordered by name.
			Dim dtSearches As DataTable = objDatabase.GetDataTableByValues("SELECT ID, Name FROM " & objDatabase.SQLWord(objDatabase.SystemTable.cSAVEDSEARCH) & _
			 " WHERE ProfileID = " & objDatabase.ParameterName("p0") & " AND TableID = " & objDatabase.ParameterName("p1") & " AND SearchType = " & objDatabase.ParameterName("p2") & _
			 " ORDER BY Name", New Object() {intProfileID, objTable.ID, CInt(frmMask.enumSavedSearchType.BOOLEAN)})
			' Renaming gives the returned DataSet a table named after the saved-search system
			' table.
			dtSearches.TableName = objDatabase.SystemTable.cSAVEDSEARCH
			Dim objDS As New DataSet
			objDS.Tables.Add(dtSearches)
			Return objDS
		End Function

		<System.Web.Services.WebMethod(enableSession:=True)> Public Function LoadSavedSearch( _
		ByVal intID As Integer, ByRef strException As String) As String
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
			Dim objDR As DataRow = ObjectDBCommands.FirstRow(objDatabase.GetItem(objDatabase.SystemTable.cSAVEDSEARCH, intID))
			' A Nothing row is reported as a missing saved search and gives a Nothing result.
			If objDR Is Nothing Then
				strException = "There is no saved search " & intID & "."
				Return Nothing
			End If
			Return strConvToStr(objDR("SearchXML"))
		End Function

		''' <summary>The variables of the query (the terms that end at a comma); Nothing, with the reason, when it cannot be read.</summary>
		<System.Web.Services.WebMethod(enableSession:=True)> Public Function LoadVariables(ByVal strQuery As String, _
		ByRef strException As String, ByVal strBaseTable As String, ByVal intProfileID As Integer) As ArrayList
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			Try
				Using objQuery As clsQuery = clsQuery.GetQueryObject(strQuery, GetDatabaseObject(), strBaseTable, GetUserProfile_byID(intProfileID))
					objQuery.BreakDownQuery()
					' The ArrayList is a new list of the Variables values, taken before the Using
					' disposes the query, even though the return sits inside it.
					Return New ArrayList(objQuery.Variables.Values)
				End Using
			Catch ex As Exception
				strException = ex.Message
				Return Nothing
			End Try
		End Function

	End Class

End Namespace
