Option Strict Off
Option Explicit On


' **************************************************************************
'	clsDatabaseSQL : the database gateway on SQL Server (SqlClient, T-SQL,
'	@ parameters). Each call runs on its own connection, or on the
'	connection of the clsTransaction it is given.
' **************************************************************************
Public Class clsDatabaseSQL
	Inherits clsDatabaseBase

#Region "Constants"
	''' <summary>
	''' Seconds a command may run before SqlClient stops it; the constructor copies it into
	''' m_cCOMMAND_TIMEOUT, which NewCommand applies to every command it builds.
	''' </summary>
	Private Const cDEFAULT_COMMAND_TIMEOUT As Integer = 30
	''' <summary>
	''' Bytes asked for per GetBytes call in ReadBLOB, so a 20000-byte value is read as 8000, 8000
	''' and then 4000 bytes.
	''' </summary>
	Private Const cBLOB_CHUNK_SIZE As Integer = 8000
#End Region

#Region "Constructor"
	Public Sub New(ByVal strConnectionString As String)
		MyBase.New()
		m_eDatabaseType = enumDatabaseType.SQLServer
		' A connection string in OLE DB form names its provider, which SqlClient does not take.
		Dim objBuilder As New System.Data.Common.DbConnectionStringBuilder
		objBuilder.ConnectionString = strConnectionString
		' Removing a key the string lacks does nothing, so a plain SqlClient string passes
		' through; the builder then rebuilds the string from the keys that remain.
		objBuilder.Remove("Provider")
		m_strConnectionString = objBuilder.ConnectionString
		m_cCOMMAND_TIMEOUT = cDEFAULT_COMMAND_TIMEOUT
		' The plain base versions of the system table, field and stored-procedure helpers are used
		' for SQL Server.
		m_objSystemTable = New clsSystemTableBase
		m_objSystemField = New clsSystemFieldBase
		m_objSystemStoredProcedure = New clsSystemStoredProcedureBase
	End Sub
#End Region

#Region "Commands"
	Public Overrides Function CreateConnection() As IDbConnection
		Return New SqlConnection(m_strConnectionString)
	End Function

	''' <summary>
	''' A command on the transaction's connection, or on a new open connection that the caller
	''' closes through CloseCommand.
	''' </summary>
	Private Function NewCommand(ByVal strText As String, ByVal eType As CommandType, ByVal objTransaction As clsTransaction) As SqlCommand
		Dim objCommand As New SqlCommand(strText)
		objCommand.CommandType = eType
		objCommand.CommandTimeout = m_cCOMMAND_TIMEOUT
		' Without a transaction the command owns a fresh connection, opened here, so every caller
		' pairs NewCommand with CloseCommand in a Finally block; otherwise the connection would
		' stay open.
		If objTransaction Is Nothing Then
			objCommand.Connection = CType(CreateConnection(), SqlConnection)
			objCommand.Connection.Open()
		Else
			' Both must be set: SqlClient refuses to run a command on a connection that has a
			' pending local transaction unless the command's Transaction is that transaction.
			objCommand.Connection = CType(objTransaction.Connection, SqlConnection)
			objCommand.Transaction = CType(objTransaction.Transaction, SqlTransaction)
		End If
		Return objCommand
	End Function

	Private Sub CloseCommand(ByVal objCommand As SqlCommand, ByVal objTransaction As clsTransaction)
		' A transaction's connection is not closed here, so later commands of the same transaction
		' can keep using it.
		If objTransaction Is Nothing Then objCommand.Connection.Close()
		objCommand.Dispose()
	End Sub

	Private Function NewProcedure(ByVal strStoredProcedure As String, ByVal colParams As clsDBIParameterCollection, ByVal objTransaction As clsTransaction) As SqlCommand
		Dim objCommand As SqlCommand = NewCommand(strStoredProcedure, CommandType.StoredProcedure, objTransaction)
		If colParams IsNot Nothing Then
			' Each item is cast to SqlParameter, so the collection must hold SqlClient parameters
			' such as those CreateCommandParameter makes; any other kind fails the cast.
			For Each objParam As SqlParameter In colParams
				objCommand.Parameters.Add(objParam)
			Next
		End If
		Return objCommand
	End Function

	''' <summary>Releases the parameters so the collection's output values can be read and reused.</summary>
	Private Sub CloseProcedure(ByVal objCommand As SqlCommand, ByVal objTransaction As clsTransaction)
		' Runs before CloseCommand disposes the command, and also when the call threw, because the
		' callers run CloseProcedure from a Finally block.
		objCommand.Parameters.Clear()
		CloseCommand(objCommand, objTransaction)
	End Sub

	Private Shared Function Fill(ByVal objCommand As SqlCommand) As DataTable
		Dim dtResult As New DataTable
		' SqlDataAdapter.Fill opens and closes the connection itself only when it finds it closed;
		' NewCommand has already opened it, so it stays open until CloseCommand.
		Using objAdapter As New SqlDataAdapter(objCommand)
			objAdapter.Fill(dtResult)
		End Using
		Return dtResult
	End Function

	''' <summary>
	''' Checks the given string, not the gateway's own; a bad string or an unreachable server
	''' surfaces as the exception thrown by Open, and the connection is disposed either way.
	''' </summary>
	Public Overrides Sub TestConnection(ByVal strConnection As String)
		Using objConnection As New SqlConnection(strConnection)
			objConnection.Open()
		End Using
	End Sub

	''' <summary>
	''' The shorter overloads pass Nothing for what they lack and end in the four-argument version,
	''' so only that one builds and closes the command.
	''' </summary>
	Public Overrides Sub ExecuteProcedure(ByVal strStoredProcedure As String)
		ExecuteProcedure(strStoredProcedure, Nothing, Nothing)
	End Sub

	Public Overrides Sub ExecuteProcedure(ByVal strStoredProcedure As String, ByVal objTransaction As clsTransaction)
		ExecuteProcedure(strStoredProcedure, Nothing, objTransaction)
	End Sub

	Public Overrides Sub ExecuteProcedure(ByVal strStoredProcedure As String, ByVal colParams As clsDBIParameterCollection)
		ExecuteProcedure(strStoredProcedure, colParams, Nothing)
	End Sub

	Public Overrides Sub ExecuteProcedure(ByVal strStoredProcedure As String, ByVal colParams As clsDBIParameterCollection, ByVal objTransaction As clsTransaction)
		Dim objCommand As SqlCommand = NewProcedure(strStoredProcedure, colParams, objTransaction)
		Try
			objCommand.ExecuteNonQuery()
		Finally
			CloseProcedure(objCommand, objTransaction)
		End Try
	End Sub

	Public Overrides Function GetDataTable(ByVal strStoredProcedure As String) As DataTable
		Return GetDataTable(strStoredProcedure, Nothing, Nothing)
	End Function

	Public Overrides Function GetDataTable(ByVal strStoredProcedure As String, ByVal colParams As clsDBIParameterCollection) As DataTable
		Return GetDataTable(strStoredProcedure, colParams, Nothing)
	End Function

	Public Overrides Function GetDataTable(ByVal strStoredProcedure As String, ByVal colParams As clsDBIParameterCollection, ByVal objTransaction As clsTransaction) As DataTable
		Dim objCommand As SqlCommand = NewProcedure(strStoredProcedure, colParams, objTransaction)
		Try
			' A Return inside Try still runs the Finally block, so the table is filled first and
			' the parameters are cleared and the command closed afterwards.
			Return Fill(objCommand)
		Finally
			CloseProcedure(objCommand, objTransaction)
		End Try
	End Function

	Public Overrides Function GetDataTableBySQL(ByVal strSQL As String) As DataTable
		Return GetDataTableBySQL(strSQL, Nothing)
	End Function

	Public Overrides Function GetDataTableBySQL(ByVal strSQL As String, ByVal objTransaction As clsTransaction) As DataTable
		' The text runs as given with no parameters, so any values in it must already be written
		' as SQL by the caller.
		Dim objCommand As SqlCommand = NewCommand(strSQL, CommandType.Text, objTransaction)
		Try
			Return Fill(objCommand)
		Finally
			CloseCommand(objCommand, objTransaction)
		End Try
	End Function

	Public Overrides Function ExecuteSQL(ByVal strSQL As String) As Integer
		Return ExecuteSQL(strSQL, Nothing)
	End Function

	Public Overrides Function ExecuteSQL(ByVal strSQL As String, ByVal objTransaction As clsTransaction) As Integer
		Dim objCommand As SqlCommand = NewCommand(strSQL, CommandType.Text, objTransaction)
		Try
			Return objCommand.ExecuteNonQuery()
		Finally
			CloseCommand(objCommand, objTransaction)
		End Try
	End Function

	Public Overrides Function ExecuteScalar(ByVal strSQL As String) As Integer
		Return ExecuteScalar(strSQL, Nothing)
	End Function

	''' <summary>The first column of the first row as an Integer; 0 when there is no row or it is NULL.</summary>
	Public Overrides Function ExecuteScalar(ByVal strSQL As String, ByVal objTransaction As clsTransaction) As Integer
		Dim objCommand As SqlCommand = NewCommand(strSQL, CommandType.Text, objTransaction)
		Try
			' ExecuteScalar gives Nothing when there is no row and DBNull when the value is NULL,
			' and both map to 0; CInt then rounds a decimal 2.5 to 2 and throws for a value beyond
			' Integer's range.
			Dim objValue As Object = objCommand.ExecuteScalar()
			If objValue Is Nothing OrElse IsDBNull(objValue) Then Return 0
			Return CInt(objValue)
		Finally
			CloseCommand(objCommand, objTransaction)
		End Try
	End Function

	Public Overrides Function BeginTransaction(ByVal eIsolationLevel As System.Data.IsolationLevel) As clsTransaction
		Dim objTransaction As New clsTransaction
		objTransaction.Connection = CreateConnection()
		' The connection stays open after this returns, and each later call given this
		' clsTransaction runs on it.
		objTransaction.Connection.Open()
		objTransaction.Transaction = CreateTransaction(objTransaction.Connection, eIsolationLevel)
		Return objTransaction
	End Function
#End Region

#Region "Parameters and names"
	Public Overrides Function ParameterName(ByVal strParameter As String) As String
		' Puts a bare name into SqlClient's form, so "p0" becomes "@p0"; clsDataConnection builds
		' its "?" markers' names through this, and CreateCommandParameter names its parameters the
		' same way.
		Return "@" & strParameter
	End Function

	Public Overrides Function CreateCommandParameter(ByVal strName As String, ByVal objValue As Object) As IDbDataParameter
		' Nothing becomes DBNull.Value because SqlClient treats a parameter whose value is Nothing
		' as not supplied rather than as NULL.
		Return New SqlParameter(ParameterName(strName), If(objValue Is Nothing, DBNull.Value, objValue))
	End Function

	Public Overrides Function SQLWord(ByVal strWord As String) As String
		Return "[" & strWord & "]"
	End Function

	Protected Overrides Function AppendToFilterFieldName(ByVal strTableName As String, ByVal strFieldName As String) As String
		' Qualifies a field by its table, so Orders and Date become [Orders].[Date].
		Return SQLWord(strTableName) & "." & SQLWord(strFieldName)
	End Function

	Public Overrides ReadOnly Property LikeOperatorSQL(ByVal strFieldName As String, ByVal strExpression As String) As String
		Get
			Return strFieldName & " LIKE " & strExpression
		End Get
	End Property

	''' <summary>LIKE wildcards in a value made literal: [ % and _ each inside brackets.</summary>
	Public Overrides Function EscapeWildcardChars(ByVal strValue As String) As String
		' "[" is replaced first; otherwise the brackets added around % and _ would be escaped
		' again. For example "5%_a[" becomes "5[%][_]a[[]".
		Return strValue.Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]")
	End Function

	Public Overrides Function DatePartSQL(ByVal intDatePartType As enumDatePartType, ByVal strFieldName As String) As String
		Dim strPart As String
		Select Case intDatePartType
			Case enumDatePartType.Year : strPart = "year"
			Case enumDatePartType.Month : strPart = "month"
			Case enumDatePartType.Day : strPart = "day"
			Case enumDatePartType.Hour : strPart = "hour"
			Case enumDatePartType.Minute : strPart = "minute"
			Case enumDatePartType.Second : strPart = "second"
			' Any other enum value, not only a millisecond one, falls through to millisecond.
			Case Else : strPart = "millisecond"
		End Select
		Return "DATEPART(" & strPart & ", " & strFieldName & ")"
	End Function

	''' <summary>
	''' The low or high end of a range for a search text with a trailing wildcard: "ab*" is "ab"
	''' at the low end and "ab" followed by the highest character at the high end.
	''' </summary>
	Protected Overrides Function RangeReplace(ByVal strText As String, ByVal blnHighRange As Boolean) As String
		' Every trailing * and % is stripped, so "ab**" and "ab%" both give the stem "ab".
		Dim strStem As String = strText.TrimEnd("*"c, "%"c)
		' Only when a wildcard was stripped does the high end get U+FFFF appended, giving the
		' range "ab" to "ab" plus U+FFFF; text without a wildcard is its own low and high end.
		If blnHighRange AndAlso strStem.Length < strText.Length Then Return strStem & ChrW(&HFFFF)
		Return strStem
	End Function

	Public Overrides Function CreateConnectionString(ByVal strServer As String, ByVal strDatabase As String, ByVal strUserName As String, ByVal strPassword As String, ByVal blnUseWindowsAuthentication As Boolean) As String
		Dim objBuilder As New SqlConnectionStringBuilder
		objBuilder.DataSource = strServer
		objBuilder.InitialCatalog = strDatabase
		' Integrated security leaves the user name and password out of the string; otherwise both
		' are set as given, even when empty.
		If blnUseWindowsAuthentication Then
			objBuilder.IntegratedSecurity = True
		Else
			objBuilder.UserID = strUserName
			objBuilder.Password = strPassword
		End If
		Return objBuilder.ConnectionString
	End Function

	Public Overrides Sub GetDatabaseInfo(ByRef strServer As String, ByRef strDatabase As String)
		' Reads the gateway's own stored string, from which the constructor has already removed
		' any Provider key.
		Dim objBuilder As New SqlConnectionStringBuilder(m_strConnectionString)
		strServer = objBuilder.DataSource
		strDatabase = objBuilder.InitialCatalog
	End Sub
#End Region

#Region "SQL for lists and links"
	Default Public Overrides ReadOnly Property ClearNonMandatoryChildLinkSQL(ByVal objTable As clsTable, ByVal objField As clsField, ByVal intID As Integer) As String
		Get
			' Sets the link field to NULL on every row that points at record intID; intID is an
			' Integer, so it goes into the text without quotes.
			Return "UPDATE " & SQLWord(objTable.Name) & " SET " & SQLWord(objField.Name) & " = NULL WHERE " & SQLWord(objField.Name) & " = " & intID.ToString
		End Get
	End Property

	''' <summary>The selected records of a table, in the search page's sort order when asked.</summary>
	Public Overrides ReadOnly Property LoadSelectionDataTableSQL(ByVal objTable As clsTable, ByVal objSearchPageInfo As clsSearchPageInfo, ByVal strIDs As String, ByVal blnUseSortOrder As Boolean) As String
		Get
			' strIDs goes into IN (...) as it stands, so it must be a comma list such as "3,7,12";
			' LoadSelectionDataTable builds it from integers.
			Dim strSQL As String = "SELECT * FROM " & SQLWord(objTable.Name) & " WHERE " & SQLWord("ID") & " IN (" & strIDs & ")"
			If blnUseSortOrder AndAlso objSearchPageInfo IsNot Nothing Then strSQL &= OrderBySQL(objSearchPageInfo.SortObjCollection)
			Return strSQL
		End Get
	End Property

	Public Overrides Function LoadSelectionDataTable(ByVal objTable As clsTable, ByVal colIDs As Hashtable, ByVal objSelectInfo As clsSelectInfo) As DataTable
		Dim colKeys As New ArrayList(colIDs.Keys)
		Dim arrIDs(colKeys.Count - 1) As String
		For intLoop As Integer = 0 To colKeys.Count - 1
			' Each key goes through CInt, so only integers reach the SQL text.
			arrIDs(intLoop) = CInt(colKeys(intLoop)).ToString
		Next
		' An empty hashtable gives IN (NULL), which matches no row, instead of IN (), which SQL
		' Server rejects as a syntax error.
		If arrIDs.Length = 0 Then arrIDs = New String() {"NULL"}
		' The sort order comes from objSelectInfo here, so the property is asked for the text
		' without a search page's order.
		Dim strSQL As String = Me.LoadSelectionDataTableSQL(objTable, Nothing, String.Join(",", arrIDs), False)
		If objSelectInfo IsNot Nothing Then strSQL &= OrderBySQL(objSelectInfo.SortObjs)
		Return GetDataTableBySQL(strSQL)
	End Function

	Private Function OrderBySQL(ByVal colSortObjs As clsSortObjCollection) As String
		If colSortObjs Is Nothing OrElse colSortObjs.Count = 0 Then Return ""
		Dim colParts As New ArrayList
		For Each objSort As clsSortObj In colSortObjs
			' Ascending is SQL's default, so only a descending sort adds a keyword; Name ascending
			' and Date descending give " ORDER BY [Name], [Date] DESC".
			colParts.Add(SQLWord(objSort.Field) & If(objSort.SortDirection = ComponentModel.ListSortDirection.Descending, " DESC", ""))
		Next
		' ToArray with a type gives a String array, which String.Join needs rather than an Object
		' array.
		Return " ORDER BY " & String.Join(", ", CType(colParts.ToArray(GetType(String)), String()))
	End Function

	''' <summary>The table's records whose fields equal the values entered in the mask and that pass the advanced search.</summary>
	Public Overrides Function BuildSQL(ByVal objTable As clsTable, ByVal objProfile As clsProfile, ByVal colMetadata As clsMaskObjDictionary, ByVal objAS As clsAdvancedSearch) As String
		Dim blnExceededIsysLimit As Boolean
		' With no advanced search the filter list starts empty; the mask filters are then given
		' the same collection, and the SELECT ends with the text AppendFiltersToSql makes from it.
		Dim colFilters As Collection = If(objAS Is Nothing, New Collection, GetDataTableFilters(blnExceededIsysLimit, objAS, Nothing))
		AddMaskFilters(blnExceededIsysLimit, colFilters, objTable.Name, colMetadata, Nothing, Nothing, True)
		Return "SELECT * FROM " & SQLWord(objTable.Name) & AppendFiltersToSql(colFilters)
	End Function

	''' <summary>
	''' The SELECT of a list page, or the count of its records: the requested fields (all when none) of the table, the first
	''' NumRecords rows when a count is set, filtered by the where text, the advanced search and the mask values
	''' (equal to them, or starting with them), in the sort order.
	''' </summary>
	Public Overrides Function BuildSQL(ByVal objSelectInfo As clsSelectInfo) As String
		With objSelectInfo
			Dim strFields As String = "*"
			If .FieldArray IsNot Nothing AndAlso .FieldArray.Count > 0 Then
				Dim colFields As New ArrayList
				For Each strField As String In .FieldArray
					colFields.Add(SQLWord(strField))
				Next
				strFields = String.Join(", ", CType(colFields.ToArray(GetType(String)), String()))
			End If
			Dim blnCount As Boolean = (.SelectType = clsSelectInfo.enumSelectType.COUNT)
			' A count ignores the field list and NumRecords, since TOP would limit rows and not
			' the number counted.
			If blnCount Then strFields = "COUNT(*)"
			' NumRecords 50 with fields Name and City gives "SELECT TOP 50 [Name], [City] FROM
			' [T]"; a count gives "SELECT COUNT(*) FROM [T]".
			Dim strSQL As String = "SELECT " & If(.NumRecords > 0 AndAlso Not blnCount, "TOP " & .NumRecords.ToString & " ", "") & strFields & " FROM " & SQLWord(.Table.Name)
			Dim blnExceededIsysLimit As Boolean
			Dim colFilters As Collection = If(.AdvancedSearch Is Nothing, New Collection, GetDataTableFilters(blnExceededIsysLimit, .AdvancedSearch, .IsysEngine))
			AddMaskFilters(blnExceededIsysLimit, colFilters, .Table.Name, .Metadata, Nothing, .IsysEngine, .EqualTo)
			' A boolean search names the table's fields by their IDs.
			If .BooleanSearch IsNot Nothing Then
				Dim colAliases As New Hashtable
				For Each objField As clsField In .Table.Fields
					' Each field ID maps to its qualified [Table].[Field] name for the boolean
					' search's conditions; an empty result adds no filter.
					colAliases(objField.ID) = AppendToFilterFieldName(.Table.Name, objField.Name)
				Next
				Dim strBoolean As String = .BooleanSearch.GetWhereFilter(colAliases)
				If strBoolean <> "" Then colFilters.Add(strBoolean)
			End If
			' The flag raised while the filters were built is handed back to the caller through
			' objSelectInfo.
			.ExceededIsysLimit = blnExceededIsysLimit
			strSQL &= AppendFiltersToSql(colFilters, .WhereString)
			' A count returns before ORDER BY, since SQL Server rejects ordering by a column that
			' is neither grouped nor aggregated next to COUNT(*).
			If blnCount Then Return strSQL
			Return strSQL & OrderBySQL(.SortObjs)
		End With
	End Function
#End Region

#Region "BLOBs"
	Public Overrides Function GetBLOBSize(ByVal objTransaction As clsTransaction, ByVal strTableName As String, ByVal strFieldName As String, ByVal intID As Integer) As Integer
		' DATALENGTH counts bytes, so a 10-character nvarchar value gives 20; the ID is passed as
		' a parameter, while the table and field names are bracketed into the text.
		Dim objCommand As SqlCommand = NewCommand("SELECT DATALENGTH(" & SQLWord(strFieldName) & ") FROM " & SQLWord(strTableName) & " WHERE ID = @ID", CommandType.Text, objTransaction)
		Try
			objCommand.Parameters.AddWithValue("@ID", intID)
			Dim objValue As Object = objCommand.ExecuteScalar()
			' No matching row and a NULL value both give a size of 0.
			If objValue Is Nothing OrElse IsDBNull(objValue) Then Return 0
			Return CInt(objValue)
		Finally
			CloseCommand(objCommand, objTransaction)
		End Try
	End Function

	''' <summary>Streams the field into a file, in chunks.</summary>
	Public Overrides Sub ReadBLOB(ByVal objTransaction As clsTransaction, ByVal strTableName As String, ByVal strFieldName As String, ByVal intID As Integer, ByVal strFileName As String)
		Dim objCommand As SqlCommand = NewCommand("SELECT " & SQLWord(strFieldName) & " FROM " & SQLWord(strTableName) & " WHERE ID = @ID", CommandType.Text, objTransaction)
		Try
			objCommand.Parameters.AddWithValue("@ID", intID)
			' SequentialAccess streams the column instead of loading the whole row, which is why
			' it is read by offset; the file is created or truncated even when the row is missing
			' or NULL, so it is left empty.
			Using objReader As SqlDataReader = objCommand.ExecuteReader(CommandBehavior.SequentialAccess), _
			 objFile As New System.IO.FileStream(strFileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
				If objReader.Read() AndAlso Not objReader.IsDBNull(0) Then
					Dim arrBuffer(cBLOB_CHUNK_SIZE - 1) As Byte
					Dim lngOffset As Long = 0
					Do
						' GetBytes returns how many bytes it copied and 0 once the offset reaches
						' the end; 20000 bytes are read at offsets 0, 8000 and 16000, and the call
						' at 20000 returns 0.
						Dim lngRead As Long = objReader.GetBytes(0, lngOffset, arrBuffer, 0, arrBuffer.Length)
						If lngRead = 0 Then Exit Do
						objFile.Write(arrBuffer, 0, CInt(lngRead))
						lngOffset += lngRead
					Loop
				End If
			End Using
		Finally
			CloseCommand(objCommand, objTransaction)
		End Try
	End Sub

	''' <summary>Writes a file into the field; a length of 0 leaves the parameter's size unbounded.</summary>
	Public Overrides Sub WriteBLOB(ByVal objTransaction As clsTransaction, ByVal strTable As String, ByVal strField As String, ByVal intDataType As SqlDbType, ByVal intDataLength As Integer, ByVal intID As Integer, ByVal strFileName As String)
		Dim objCommand As SqlCommand = NewCommand("UPDATE " & SQLWord(strTable) & " SET " & SQLWord(strField) & " = @Data WHERE ID = @ID", CommandType.Text, objTransaction)
		Try
			' The whole file is read into memory and sent as one parameter value.
			Dim arrData() As Byte = System.IO.File.ReadAllBytes(strFileName)
			' A size of -1 is SqlClient's size for (max) types; a positive length such as 5000 is
			' passed as the parameter's size.
			objCommand.Parameters.Add("@Data", intDataType, If(intDataLength > 0, intDataLength, -1)).Value = arrData
			objCommand.Parameters.AddWithValue("@ID", intID)
			objCommand.ExecuteNonQuery()
		Finally
			CloseCommand(objCommand, objTransaction)
		End Try
	End Sub

	Public Overrides Sub WriteBLOB(ByVal objTransaction As clsTransaction, ByVal objTable As clsTable, ByVal objField As clsField, ByVal intID As Integer, ByVal strFileName As String)
		' Type and length come from the field's metadata, so a field whose Length is 0 is written
		' with an unbounded parameter.
		WriteBLOB(objTransaction, objTable.Name, objField.Name, objField.DataType, objField.Length, intID, strFileName)
	End Sub

	Public Overrides Sub TransferBlob(ByVal objTransaction As clsTransaction, ByVal strSourceTableName As String, ByVal strSourceFieldName As String, ByVal intSourceID As Integer, ByVal strDestinationTableName As String, ByVal strDestinationFieldName As String, ByVal intDestinationID As Integer)
		' The copy runs inside the server, so no data passes through the application; if no source
		' row matches, the subquery yields NULL and the destination field is set to NULL.
		Dim objCommand As SqlCommand = NewCommand("UPDATE " & SQLWord(strDestinationTableName) & " SET " & SQLWord(strDestinationFieldName) & _
		 " = (SELECT " & SQLWord(strSourceFieldName) & " FROM " & SQLWord(strSourceTableName) & " WHERE ID = @SourceID) WHERE ID = @DestinationID", CommandType.Text, objTransaction)
		Try
			objCommand.Parameters.AddWithValue("@SourceID", intSourceID)
			objCommand.Parameters.AddWithValue("@DestinationID", intDestinationID)
			objCommand.ExecuteNonQuery()
		Finally
			CloseCommand(objCommand, objTransaction)
		End Try
	End Sub
#End Region

End Class
