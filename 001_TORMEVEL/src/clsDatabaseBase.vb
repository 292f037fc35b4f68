Option Explicit On 

' **************************************************************************
'	clsDatabaseBase : Base class for clsDatabaseOLE and clsDatabaseSQL
' **************************************************************************
Public MustInherit Class clsDatabaseBase
	Implements IDisposable

#Region "Local Variables"
	''' <summary>
	''' These fields are Protected, so subclasses can read and write them directly as well as
	''' through the properties below.
	''' </summary>
	Protected	m_blnConnectionFile	As	Boolean
	Protected	m_strConnectionString	As	String
	Protected	m_eDatabaseType	As	enumDatabaseType
	Protected	m_objTableInfo	As	clsTableInfo
	Protected	m_objSystemTable	As	clsSystemTableBase
	Protected	m_objSystemField	As	clsSystemFieldBase
	Protected	m_objSystemStoredProcedure	As	clsSystemStoredProcedureBase
	Protected	m_objConnection	As	IDbConnection
	Protected	m_objTransaction	As	IDbTransaction
	Protected	m_blnTrainingVersion		As Boolean
	Protected	m_intTrainingMaxRecords		As Integer
	Protected	m_cCOMMAND_TIMEOUT			As Integer	' SQL command timeout in seconds
#End Region

#Region "Public Enums"

	''' <summary>
	''' Only SQLServer is given a value, so Oracle and OLE take the next integers, 2 and 3. No
	''' member is 0, so a variable of this type left at its default value of 0 names no database
	''' type.
	''' </summary>
	Public Enum enumDatabaseType
		SQLServer = 1
		Oracle
		OLE
	End Enum

	''' <summary>
	''' Values run explicitly from 1 to 7 with no 0 member. DatePartSQL receives one of them to
	''' build the expression for strFieldName.
	''' </summary>
	Public Enum enumDatePartType
		Year = 1
		Month = 2
		Day = 3
		Hour = 4
		Minute = 5
		Second = 6
		Millesecond = 7
	End Enum

#End Region

#Region "Constructor"
	''' <summary>
	''' Because the class is MustInherit, only a derived class constructor can run this one.
	''' Nothing here assigns the fields, so they hold their type defaults until set:
	''' m_eDatabaseType is 0, the training flag is False and the numeric limits and timeout are
	''' 0.
	''' </summary>
	Public Sub New()
	End Sub
#End Region

#Region "MustOverride Functions"
	''' <summary>
	''' A Default property must take parameters, and this one does. So obj(objTable, objField,
	''' intID) on any instance reads ClearNonMandatoryChildLinkSQL. Each database subclass
	''' supplies the SQL text.
	''' </summary>
	Default Public MustOverride ReadOnly Property ClearNonMandatoryChildLinkSQL(ByVal objTable As clsTable, ByVal objField As clsField, ByVal intID As Integer) As String
	Public MustOverride ReadOnly Property LoadSelectionDataTableSQL(ByVal objTable As clsTable, ByVal objSearchPageInfo As clsSearchPageInfo, ByVal strIDs As String, ByVal blnUseSortOrder As Boolean) As String
	' **************************************************************************
	'	TestConnection: Test the specified connection string
	' **************************************************************************
	Public MustOverride Sub TestConnection(ByVal strConnection As String)
	''' <summary>
	''' A concrete subclass must override every MustOverride member, including each overload in
	''' sets like these four ExecuteProcedure signatures. A subclass that leaves one out must
	''' itself be declared MustInherit.
	''' </summary>
	Public MustOverride Sub ExecuteProcedure(ByVal strStoredProcedure As String)
	Public MustOverride Sub ExecuteProcedure(ByVal strStoredProcedure As String, ByVal objTransaction As clsTransaction)
	Public MustOverride Sub ExecuteProcedure(ByVal strStoredProcedure As String, ByVal colParams As clsDBIParameterCollection)
	Public MustOverride Sub ExecuteProcedure(ByVal strStoredProcedure As String, ByVal colParams As clsDBIParameterCollection, ByVal objTransaction As clsTransaction)
	Public MustOverride Function GetDataTable(ByVal strStoredProcedure As String) As DataTable
	Public MustOverride Function GetDataTable(ByVal strStoredProcedure As String, ByVal colParams As clsDBIParameterCollection) As DataTable
	Public MustOverride Function GetDataTable(ByVal strStoredProcedure As String, ByVal colParams As clsDBIParameterCollection, ByVal objTransaction As clsTransaction) As DataTable
	Public MustOverride Function GetDataTableBySQL(ByVal strSQL As String) As DataTable
	Public MustOverride Function GetDataTableBySQL(ByVal strSQL As String, ByVal objTransaction As clsTransaction) As DataTable
	Public MustOverride Function BuildSQL(ByVal objTable As clsTable, ByVal objProfile As clsProfile, ByVal colMetadata As clsMaskObjDictionary, ByVal objAS As clsAdvancedSearch) As String
	Public MustOverride Function BuildSQL(ByVal objSelectInfo As clsSelectInfo) As String
	Public MustOverride Function EscapeWildcardChars(ByVal strValue As String) As String
	''' <summary>
	''' Returning IDbDataParameter lets callers build parameters without referring to a
	''' provider's own parameter class.
	''' </summary>
	Public MustOverride Function CreateCommandParameter(ByVal strName As String, ByVal objValue As Object) As IDbDataParameter
	Public MustOverride Function ExecuteSQL(ByVal strSQL As String) As Integer
	Public MustOverride Function ExecuteSQL(ByVal strSQL As String, ByVal objTransaction As clsTransaction) As Integer
	Public MustOverride Function CreateConnectionString(ByVal strServer As String, ByVal strDatabase As String, ByVal strUserName As String, ByVal strPassword As String, ByVal blnUseWindowsAuthentication As Boolean) As String
	Public MustOverride Sub GetDatabaseInfo(ByRef strServer As String, ByRef strDatabase As String)
	Public MustOverride Function ParameterName(ByVal strParameter As String) As String
	Public MustOverride Function DatePartSQL(ByVal intDatePartType As enumDatePartType, ByVal strFieldName As String) As String
	''' <summary>
	''' Protected, so only this class and its subclasses can call it.
	''' </summary>
	Protected MustOverride Function AppendToFilterFieldName(ByVal strTableName As String, ByVal strFieldName As String) As String
	Public MustOverride ReadOnly Property LikeOperatorSQL(ByVal strFieldName As String, ByVal strExpression As String) As String
	''' <summary>
	''' The size comes back as an Integer, so the largest size it can report is 2,147,483,647
	''' bytes.
	''' </summary>
	Public MustOverride Function GetBLOBSize(ByVal objTransaction As clsTransaction, ByVal strTableName As String, ByVal strFieldName As String, ByVal intID As Integer) As Integer
	Public MustOverride Sub ReadBLOB(ByVal objTransaction As clsTransaction, ByVal strTableName As String, ByVal strFieldName As String, ByVal intID As Integer, ByVal strFileName As String)
	''' <summary>
	''' The field's type is given as a SqlDbType together with an explicit length. The overload
	''' below takes clsTable and clsField objects in place of names, type and length.
	''' </summary>
	Public MustOverride Sub WriteBLOB(ByVal objTransaction As clsTransaction, ByVal strTable As String, ByVal strField As String, ByVal intDataType As SqlDbType, ByVal intDataLength As Integer, ByVal intID As Integer, ByVal strFileName As String)
	Public MustOverride Sub WriteBLOB(ByVal objTransaction As clsTransaction, ByVal objTable As clsTable, ByVal objField As clsField, ByVal intID As Integer, ByVal strFileName As String)
	Public MustOverride Sub TransferBlob(ByVal objTransaction As clsTransaction, ByVal strSourceTableName As String, ByVal strSourceFieldName As String, ByVal intSourceID As Integer, ByVal strDestinationTableName As String, ByVal strDestinationFieldName As String, ByVal intDestinationID As Integer)
	Public MustOverride Function LoadSelectionDataTable(ByVal objTable As clsTable, ByVal colIDs As Hashtable, ByVal objSelectInfo As clsSelectInfo) As DataTable
	Public MustOverride Function SQLWord(ByVal strWord As String) As String
	Protected MustOverride Function RangeReplace(ByVal strText As String, ByVal blnHighRange As Boolean) As String
	Public MustOverride Function ExecuteScalar(ByVal strSQL As String) As Integer
	Public MustOverride Function ExecuteScalar(ByVal strSQL As String, ByVal objTransaction As clsTransaction) As Integer
	''' <summary>
	''' Subclasses must supply this isolation-level overload. The parameterless BeginTransaction
	''' further down is an ordinary method of this class and cannot be overridden.
	''' </summary>
	Public MustOverride Function BeginTransaction(ByVal eIsolationLevel As System.Data.IsolationLevel) As clsTransaction
	' **************************************************************************
	'	CreateConnection: a new, closed connection for ConnectionString
	' **************************************************************************
	Public MustOverride Function CreateConnection() As IDbConnection
#End Region

#Region "Public Properties"
	Public Overridable Property ConnectionString() As String
		Get
			Return m_strConnectionString
		End Get
		Set(ByVal Value As String)
			m_strConnectionString = Value
		End Set
	End Property
	Public Property TableInfo() As clsTableInfo
		Get
			Return m_objTableInfo
		End Get
		Set(ByVal Value As clsTableInfo)
			m_objTableInfo = Value
		End Set
	End Property
	''' <summary>
	''' ReadOnly, so the database type cannot be changed through this property. Subclasses can
	''' still set m_eDatabaseType directly, because it is Protected.
	''' </summary>
	Public ReadOnly Property DatabaseType() As enumDatabaseType
		Get
			Return m_eDatabaseType
		End Get
	End Property
	
	Public ReadOnly Property ConnectionFileExists() As Boolean
		Get
			Return m_blnConnectionFile
		End Get
	End Property

	''' <summary>
	''' The setter is Public, so any caller can replace the connection on an existing instance.
	''' </summary>
	Public Property Connection() As IDbConnection
		Get
			Return m_objConnection
		End Get
		Set(ByVal Value As IDbConnection)
			m_objConnection = Value
		End Set
	End Property

	''' <summary>
	''' This holds an ADO.NET IDbTransaction, while the query and procedure methods take a
	''' clsTransaction instead.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return m_objTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			m_objTransaction = Value
		End Set
	End Property
	
	Public ReadOnly Property SystemTable() As clsSystemTableBase
		Get
			Return m_objSystemTable
		End Get
	End Property

	Public ReadOnly Property SystemField() As clsSystemFieldBase
		Get
			Return m_objSystemField
		End Get
	End Property
	
	Public ReadOnly Property SystemStoredProcedure() As clsSystemStoredProcedureBase
		Get
			Return m_objSystemStoredProcedure
		End Get
	End Property
	
	' Training Version: True if in training mode, False otherwise
	Public Property TrainingVersion() As Boolean
		Get
			Return m_blnTrainingVersion
		End Get
		Set(ByVal Value As Boolean)
			m_blnTrainingVersion = Value
		End Set
	End Property

	' Total records that can be enter in training mode
	Public Property TrainingMaxRecord() As Integer
		Get
			Return m_intTrainingMaxRecords
		End Get
		Set(ByVal Value As Integer)
			m_intTrainingMaxRecords = Value
		End Set
	End Property

	' Get or set the SQL command timeout in seconds
	Public Property CommandTimeout() As Integer
		Get
			Return m_cCOMMAND_TIMEOUT
		End Get
		Set(ByVal Value As Integer)
			m_cCOMMAND_TIMEOUT = Value
		End Set
	End Property
#End Region

#Region "Concrete Functions"

	''' <summary>
	''' Shared, so it is called on the class rather than an instance. Callers receive the base
	''' type and so depend only on members declared here.
	''' </summary>
	Public Shared Function GetInstance(ByVal objDatabaseType As enumDatabaseType, ByVal strConn As String) As clsDatabaseBase
		Select Case objDatabaseType
			Case enumDatabaseType.SQLServer
				Return New clsDatabaseSQL(strConn)
			Case Else
				Throw New NotSupportedException("There is no database class for " & objDatabaseType.ToString & ".")
		End Select
	End Function

	''' <summary>
	''' This overload takes neither a database type nor a connection string.
	''' </summary>
	Public Shared Function GetInstance() As clsDatabaseBase
		' The type and connection string come from the application's settings; where the
		' encrypted connection file exists, its connection string is used instead.
		Dim strFile As String = gSysDir & clsSystemFiles.cstrCONNECTION_FILE
		Dim strType As String = ConfigurationManager.AppSettings(clsSystemSettings.cCONNECTIONTYPE)
		Dim eType As enumDatabaseType = enumDatabaseType.SQLServer
		Dim objDatabase As clsDatabaseBase

		If strType <> "" Then eType = CType([Enum].Parse(GetType(enumDatabaseType), strType, True), enumDatabaseType)
		If System.IO.File.Exists(strFile) Then
			objDatabase = GetInstance(eType, CStr(GetConnectionString(System.IO.File.ReadAllText(strFile).Trim)))
			objDatabase.m_blnConnectionFile = True
		Else
			objDatabase = GetInstance(eType, ConfigurationManager.AppSettings(clsSystemSettings.cCONNECTIONSTRING))
		End If
		Return objDatabase
	End Function
	' **************************************************************************
	'	BeginTransaction
	' **************************************************************************
	Public Function BeginTransaction() As clsTransaction
		' The object keeps this transaction as its current one, for EndTransaction(blnCommit).
		Dim objTransaction As clsTransaction = BeginTransaction(IsolationLevel.ReadCommitted)
		m_objConnection = objTransaction.Connection
		m_objTransaction = objTransaction.Transaction
		Return objTransaction
	End Function

	' **************************************************************************
	'	CreateTransaction: Begin a database transaction
	' **************************************************************************
	Public Function CreateTransaction(ByVal objConnection As IDbConnection, ByVal eIsolationLevel As System.Data.IsolationLevel) As IDbTransaction
		If objConnection.State <> ConnectionState.Open Then objConnection.Open()
		Return objConnection.BeginTransaction(eIsolationLevel)
	End Function

	''' <summary>
	''' Overridable, so a subclass may replace how a transaction is ended.
	''' </summary>
	Public Overridable Sub EndTransaction(ByVal objTransaction As clsTransaction, ByVal blnCommit As Boolean)
		If blnCommit Then
			objTransaction.Transaction.Commit()
		Else
			objTransaction.Transaction.Rollback()
		End If
		If objTransaction.Transaction Is m_objTransaction Then
			m_objTransaction = Nothing
			m_objConnection = Nothing
		End If
		objTransaction.Transaction.Dispose()
		objTransaction.Connection.Close()
	End Sub

	''' <summary>Ends the current transaction, the one BeginTransaction() started.</summary>
	Public Sub EndTransaction(ByVal blnCommit As Boolean)
		Dim objTransaction As New clsTransaction
		objTransaction.Connection = m_objConnection
		objTransaction.Transaction = m_objTransaction
		EndTransaction(objTransaction, blnCommit)
	End Sub

	' **************************************************************************
	' Name: GetItem
	' Purpose: Get information about a udf
	' **************************************************************************
	Public Function GetItem(ByVal strTable As String, ByVal intID As Integer) As DataTable
		Return GetItem(strTable, intID, Nothing)
	End Function

	''' <summary>
	''' The objTransaction overloads here and below let a caller pass the clsTransaction
	''' returned by BeginTransaction.
	''' </summary>
	Public Function GetItem(ByVal strTable As String, ByVal intID As Integer, ByVal objTransaction As clsTransaction) As DataTable
		Return GetDataTable(SystemStoredProcedure.cGETITEM, ParameterCollection("TableName", strTable, "ID", intID), objTransaction)
	End Function

	' ***********************************************************************************
	' Name: GetList/GetList
	' Purpose: Returns a list of udfs
	' ***********************************************************************************
	Public Function GetList(ByVal strTable As String, ByVal strFieldName As String, ByVal objField As clsDBObjBase) As DataTable
		Return GetList(strTable, strFieldName, objField, Nothing)
	End Function

	Public Function GetList(ByVal strTable As String, ByVal strFieldName As String, ByVal objField As clsDBObjBase, ByVal objTransaction As clsTransaction) As DataTable
		Return GetList(strTable, strFieldName, If(objField Is Nothing, 0, objField.ID), objTransaction)
	End Function

	Public Function GetList(ByVal strTable As String, ByVal strFieldName As String, ByVal intByID As Integer) As DataTable
		Return GetList(strTable, strFieldName, intByID, Nothing)
	End Function

	Public Function GetList(ByVal strTable As String, ByVal strFieldName As String, ByVal intByID As Integer, ByVal objTransaction As clsTransaction) As DataTable
		' With no field name every row of the table is listed.
		Return GetDataTable(SystemStoredProcedure.cGETLIST, ParameterCollection("TableName", strTable, "FieldName", strFieldName, "ID", intByID), objTransaction)
	End Function

	' ********************************************************************************
	' DataRowValue: Returns the value of field ' strKey' in DataRow ' objDR'
	' ********************************************************************************
	Public Shared Function DataRowValue(ByVal objDR As DataRow, ByVal strKey As String, ByVal objNullValue As Object) As Object
		If objDR.IsNull(strKey) Then Return objNullValue
		Return objDR(strKey)
	End Function

	' *************************************************************************************************
	' Name : NullValue
	' Purpose : Return the null value that should be used when saving an object setting its value
	'			to DBNull.Value
	' *************************************************************************************************
	Public Shared Function NullValue(ByVal objValue As Object, ByVal objNull As Object) As Object
		If objValue Is Nothing OrElse IsDBNull(objValue) Then Return objNull
		Return objValue
	End Function

	' *************************************************************************************************
	' Name : CheckNullValue
	' Purpose : Return Null value if passed value is the same, otherwise the value itself
	' *************************************************************************************************
	Public Shared Function CheckNullValue(ByVal objValue As Object, ByVal objCompare As Object) As Object
		If objValue Is Nothing OrElse objValue.Equals(objCompare) Then Return DBNull.Value
		Return objValue
	End Function

	' *************************************************************************************************
	' Purpose:
	' Returns a datatable filtered based on the metadata information
	' *************************************************************************************************
	Public Function GetDataTableList(ByVal objTable As clsTable, ByVal colMetadata As clsMaskObjDictionary) As datatable
		Return GetDataTableBySQL(BuildSQL(objTable, Nothing, colMetadata, Nothing))
	End Function

	'****************************************************************************
	'Purpose: Executes a stored procedure and returns a DataTable.
	'============================================================================
	Public Function GetDataTableByField(ByVal objDatabase As clsDatabaseBase, ByVal strStoredProcedure As String, ByVal strTable As String, ByVal strField As String, ByVal objValue As Object, Optional ByVal objTransaction As clsTransaction = Nothing) As DataTable
		Return objDatabase.GetDataTable(strStoredProcedure, objDatabase.ParameterCollection("TableName", strTable, strField, objValue), objTransaction)
	End Function

	' **************************************************************************
	' Login
	' Given a user name and password, return the data representing the user.
	' **************************************************************************

	Public Function Login(ByVal strUserName As String, ByVal strPassword As String) As DataTable
		Return GetDataTable(SystemStoredProcedure.cLOGIN, ParameterCollection("UserName", strUserName, "Password", strPassword))
	End Function

	'****************************************************************************
	' clsDatabaseBase.GetPreviousMovement 
	' Purpose: Returns the Previous Movement item
	'****************************************************************************
	Public Function GetPreviousMovement(ByVal objTable As clsTable, ByVal intID As Integer, Optional ByVal objTransaction As clsTransaction = Nothing) As clsDBObjBase
		' The latest movement row of the physical record intID in the movement table objTable, or Nothing.
		Dim objDR As DataRow = ObjectDBCommands.FirstRow(GetDataTable(SystemStoredProcedure.cGETLASTMOVEMENT, GetParamCollection(SystemStoredProcedure.cGETLASTMOVEMENT, objTable, SystemField.cPHYSICALID, intID), objTransaction))
		If objDR Is Nothing Then Return Nothing
		Return New clsMovement(objDR, Me)
	End Function

	''' <summary>A movement row: the columns every data object has.</summary>
	Private Class clsMovement
		Inherits clsDBObjBase

		Public Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
			MyBase.New(objDR, objDatabase)
		End Sub
	End Class

	' **************************************************************************
	'	Name:	GetPartNumber
	'	Consider a backup database as composed of 1 or more sets of 2Gigs zip files.
	'	This function is to determine which part this data record should reside.
	'			Each zip file is composed of 1 or more disks, depending on the zip drive used.
	'	Return: the part number for the intID passed in
	' **************************************************************************
	Public Function GetPartNumber(ByVal intID As Integer, ByVal objProfile As clsProfile, ByRef intMDPID As Integer) As Integer

	End Function

	' *************************************************************************************************
	' Name : GetDatabaseVersion
	' Purpose : Return the database version.  Used by clsBackupRestore and clsDatabaseUpgrade.
	' *************************************************************************************************
	Public Function GetDatabaseVersion(ByVal objTransaction As clsTransaction) As Integer
		Return ExecuteScalar("SELECT MAX(Version) FROM DatabaseVersion", objTransaction)
	End Function

	''' <summary>
	''' This overload is Private and takes a single field name and value. Code outside this
	''' class can reach only the Public array overload below.
	''' </summary>
	Private Function GetParamCollection(ByVal strStoredProcedure As String, ByVal objTable As clsTable, ByVal strFieldName As String, ByVal objValue As Object) As clsDBIParameterCollection
		Return GetParamCollection(strStoredProcedure, objTable, New String() {strFieldName}, New Object() {objValue})
	End Function
	Public Function GetParamCollection(ByVal strStoredProcedure As String, ByVal objTable As clsTable, ByVal arrFieldName() As String, ByVal arrValue() As Object) As clsDBIParameterCollection
		' The table's name, then one parameter named after each field.
		Dim colParams As New clsDBIParameterCollection
		colParams.Add(CreateCommandParameter("TableName", objTable.Name))
		For intLoop As Integer = 0 To arrFieldName.Length - 1
			colParams.Add(CreateCommandParameter(arrFieldName(intLoop), arrValue(intLoop)))
		Next
		Return colParams
	End Function

	''' <summary>
	''' blnExceededIsysLimit is passed ByRef here and through AppendToFilter,
	''' GetDataTableFilters, RecurseAddFilters and both CreateIsysFilter overloads. A change
	''' made anywhere in that chain is therefore seen in the caller's own variable.
	''' </summary>
	Public Function GetBooleanFilter(ByRef blnExceededIsysLimit As Boolean, ByVal strField As String, ByVal eOpType As clsQuery.enumValueOpType, ByVal objField As clsField, ByVal strValue As String, ByVal objIsys As ISYS.ISYSAsp) As String
		' A document field is searched in full text; an equal value with * matches as a wildcard.
		If objIsys IsNot Nothing AndAlso objField.DataType = SqlDbType.Image Then
			Return CreateIsysFilter(blnExceededIsysLimit, AppendToFilterFieldName(objField.SourceTable.Name, "ID"), strValue, objIsys)
		End If
		Select Case eOpType
			Case clsQuery.enumValueOpType.GREATER_THAN : Return strField & " > " & SQLString(strValue)
			Case clsQuery.enumValueOpType.LESS_THAN : Return strField & " < " & SQLString(strValue)
			Case clsQuery.enumValueOpType.GREATER_THAN_EQUAL : Return strField & " >= " & SQLString(strValue)
			Case clsQuery.enumValueOpType.LESS_THAN_EQUAL : Return strField & " <= " & SQLString(strValue)
		End Select
		If strValue.Contains("*") Then Return LikeOperatorSQL(strField, SQLString(EscapeWildcardChars(strValue).Replace("*", "%")))
		Return strField & " = " & SQLString(strValue)
	End Function

	' ******************************************************************************
	'Purpose:	Create a filter for the sql.
	' ******************************************************************************
	Protected Function AppendToFilter(ByRef blnExceededIsysLimit As Boolean, ByVal strTable As String, ByVal objMask As clsMaskObj, ByVal objSearch As clsAdvancedSearch, ByVal objIsys As ISYS.ISYSAsp, ByVal blnEqual As Boolean, ByVal blnIsPaging As Boolean) As String
		' No value, no filter. A range runs from the first value to the second; a paging value is
		' the bound the next rows start after (or at, when equal); otherwise the value is matched
		' exactly when equal, else as the start of the field.
		If objMask.ControlValue1 Is Nothing OrElse objMask.ControlValue1.Text = "" Then Return ""
		If objSearch IsNot Nothing AndAlso objSearch.TableAlias <> "" Then strTable = objSearch.TableAlias
		If objIsys IsNot Nothing AndAlso objMask.Field.DataType = SqlDbType.Image Then Return CreateIsysFilter(blnExceededIsysLimit, objMask, strTable, objIsys)
		Dim strField As String = AppendToFilterFieldName(strTable, objMask.Field.Name)
		Dim strValue As String = objMask.ControlValue1.Text
		If objMask.IsRangeControl AndAlso objMask.ControlValue2 IsNot Nothing AndAlso objMask.ControlValue2.Text <> "" Then
			Return GetBooleanFilter(blnExceededIsysLimit, strField, clsQuery.enumValueOpType.GREATER_THAN_EQUAL, objMask.Field, strValue, objIsys) & " AND " & _
			 GetBooleanFilter(blnExceededIsysLimit, strField, clsQuery.enumValueOpType.LESS_THAN_EQUAL, objMask.Field, objMask.ControlValue2.Text, objIsys)
		End If
		If blnIsPaging Then
			Return GetBooleanFilter(blnExceededIsysLimit, strField, If(blnEqual, clsQuery.enumValueOpType.GREATER_THAN_EQUAL, clsQuery.enumValueOpType.GREATER_THAN), objMask.Field, strValue, objIsys)
		End If
		' A yes/no field holds 1 or 0: True (as the search page shows it) or 1 matches the one, else the other.
		If objMask.Field.DataType = SqlDbType.Bit Then Return strField & " = " & If(String.Equals(strValue, "True", StringComparison.OrdinalIgnoreCase) OrElse strValue = "1", "1", "0")
		If Not blnEqual AndAlso Not strValue.EndsWith("*") Then strValue &= "*"
		Return GetBooleanFilter(blnExceededIsysLimit, strField, clsQuery.enumValueOpType.EQUAL, objMask.Field, strValue, objIsys)
	End Function

	''' <summary>The filters of the mask values in colMetadata, added to colFilters.</summary>
	Protected Sub AddMaskFilters(ByRef blnExceededIsysLimit As Boolean, ByVal colFilters As Collection, ByVal strTable As String, ByVal colMetadata As clsMaskObjDictionary, ByVal objSearch As clsAdvancedSearch, ByVal objIsys As ISYS.ISYSAsp, ByVal blnEqual As Boolean)
		If colMetadata Is Nothing Then Return
		For Each objMask As clsMaskObj In colMetadata.Values
			Dim strFilter As String = AppendToFilter(blnExceededIsysLimit, strTable, objMask, objSearch, objIsys, blnEqual, False)
			If strFilter <> "" Then colFilters.Add(strFilter)
		Next
	End Sub

	''' <summary>
	''' The result is a Visual Basic Collection, whose items are indexed from 1, not 0.
	''' </summary>
	Public Function GetDataTableFilters(ByRef blnExceededIsysLimit As Boolean, ByVal objSearch As clsAdvancedSearch, ByVal objIsys As ISYS.ISYSAsp) As Collection
		GetDataTableFilters = New Collection
		RecurseAddFilters(blnExceededIsysLimit, GetDataTableFilters, objSearch, objIsys)
	End Function

	''' <summary>
	''' colFilters is a reference type passed ByRef, so besides adding items this routine could
	''' replace the caller's Collection with another instance.
	''' </summary>
	Private Sub RecurseAddFilters(ByRef blnExceededIsysLimit As Boolean, ByRef colFilters As Collection, ByVal objSearch As clsAdvancedSearch, ByVal objIsys As ISYS.ISYSAsp)
		' A joined search is on the table of its foreign key: the key field of this table must be
		' among the values of that key in the joined rows that pass the joined search's filters.
		Dim objTable As clsTable = If(objSearch.ForeignKeyField Is Nothing, objSearch.Table, objSearch.ForeignKeyField.SourceTable)
		AddMaskFilters(blnExceededIsysLimit, colFilters, objTable.Name, objSearch.MetaData, objSearch, objIsys, False)
		If objSearch.SearchJoins Is Nothing Then Return
		For Each objEntry As DictionaryEntry In objSearch.SearchJoins
			Dim objJoin As clsAdvancedSearch = CType(objEntry.Value, clsAdvancedSearch)
			Dim colJoinFilters As New Collection
			RecurseAddFilters(blnExceededIsysLimit, colJoinFilters, objJoin, objIsys)
			Dim strJoinTable As String = objJoin.ForeignKeyField.SourceTable.Name
			colFilters.Add(AppendToFilterFieldName(objTable.Name, objJoin.PrimaryField.Name) & " IN (SELECT " & AppendToFilterFieldName(strJoinTable, objJoin.ForeignKeyField.Name) & _
			 " FROM " & SQLWord(strJoinTable) & AppendFiltersToSql(colJoinFilters) & ")")
		Next
	End Sub

	Public Function CreateIsysFilter(ByRef blnExceededIsysLimit As Boolean, ByVal objMask As clsMaskObj, ByVal strTable As String, ByVal objIsys As ISYS.ISYSAsp) As String
		Return CreateIsysFilter(blnExceededIsysLimit, AppendToFilterFieldName(strTable, "ID"), objMask.ControlValue1.Text, objIsys)
	End Function

	''' <summary>
	''' This overload works from a field name and a value, where the one above takes a
	''' clsMaskObj and a table name.
	''' </summary>
	Public Function CreateIsysFilter(ByRef blnExceededIsysLimit As Boolean, ByVal strFieldName As String, ByVal strValue As String, ByVal objIsys As ISYS.ISYSAsp) As String
		' The records whose documents hold the text; the engine says when it had more than it hands back.
		Dim colIDs As New ArrayList
		For Each strID As String In objIsys.Search(strValue, blnExceededIsysLimit)
			colIDs.Add(CInt(strID).ToString)
		Next
		If colIDs.Count = 0 Then Return "1 = 0"
		Return strFieldName & " IN (" & String.Join(",", CType(colIDs.ToArray(GetType(String)), String())) & ")"
	End Function

	' **************************************************************************
	' Name:DataViewWildcardChars
	' Purpose: Replace wildcard characters in the column for data view quieres
	' **************************************************************************
	Public Function DataViewWildcardChars(ByVal strValue As String) As String
		Return System.Text.RegularExpressions.Regex.Replace(strValue, "[\[\]*%]", "[$0]")
	End Function

	' **********************************************************************************
	' Name : AppendFiltersToSql
	' Purpose: This routine appends the array filters created from 
	'		 GetDataTableFilters() to a sql statement.  The where statement is optional
	' Parameters:   
	'			colFilters (In): The collection the field and value arrays are stored in
	'			strWhere (In, Optional): The where clause to be added with x = x and
	'			for the filters
	' **********************************************************************************
	Protected Function AppendFiltersToSql(ByVal colFilters As Collection, ByVal strWhere As String) As String
		AppendFiltersToSql = " WHERE " & If(strWhere = "", "1 = 1", "(" & strWhere & ")")
		For Each strFilter As String In colFilters
			AppendFiltersToSql &= " AND (" & strFilter & ")"
		Next
	End Function

	''' <summary>
	''' This overload takes no strWhere argument.
	''' </summary>
	Protected Function AppendFiltersToSql(ByVal colFilters As Collection) As String
		Return AppendFiltersToSql(colFilters, "")
	End Function
	' **************************************************************************
	' Name : InsertLink
	' Purpose : This sub gets called every time a link is inserted.  Link means it's
	' an ISYS or None.
	' **************************************************************************
	Public Sub InsertLink(ByVal objLinkTable As clsTable, ByVal strPrimeLink As String, ByVal intPrimeLinkID As Integer, ByVal strForeignLink As String, ByVal intForeignLinkID As Integer)
		InsertLink(objLinkTable, strPrimeLink, intPrimeLinkID, strForeignLink, intForeignLinkID, Nothing)
	End Sub

	Public Sub InsertLink(ByVal objLinkTable As clsTable, ByVal strPrimeLink As String, ByVal intPrimeLinkID As Integer, ByVal strForeignLink As String, ByVal intForeignLinkID As Integer, ByVal objTransaction As clsTransaction)
		ExecuteLinkSP(objLinkTable, SystemStoredProcedure.cLINK_INSERT, strPrimeLink, intPrimeLinkID, strForeignLink, intForeignLinkID, objTransaction)
	End Sub
	' **************************************************************************
	' Name : DeleteLink
	' Purpose : This sub gets called every time a link is deleted.  Link means it's
	' an ISYS or None table
	' **************************************************************************
	Public Sub DeleteLink(ByVal objLinkTable As clsTable, ByVal strPrimeLink As String, ByVal intPrimeLinkID As Integer, ByVal strForeignLink As String, ByVal intForeignLinkID As Integer)
		DeleteLink(objLinkTable, strPrimeLink, intPrimeLinkID, strForeignLink, intForeignLinkID, Nothing)
	End Sub

	''' <summary>Deletes one link, or every link of the prime record when no foreign record is given.</summary>
	Public Sub DeleteLink(ByVal objLinkTable As clsTable, ByVal strPrimeLink As String, ByVal intPrimeLinkID As Integer, ByVal strForeignLink As String, ByVal intForeignLinkID As Integer, ByVal objTransaction As clsTransaction)
		If intForeignLinkID <= 0 Then
			DeleteLinkSP(objLinkTable, SystemStoredProcedure.cLINK_DELETE, strPrimeLink, intPrimeLinkID, objTransaction)
		Else
			ExecuteLinkSP(objLinkTable, SystemStoredProcedure.cLINK_DELETE, strPrimeLink, intPrimeLinkID, strForeignLink, intForeignLinkID, objTransaction)
		End If
	End Sub
	' **************************************************************************
	' Name : ExecuteLinkSP
	' Purpose : This sub loads up a param collection and executes the Link SP's
	' **************************************************************************
	Private Sub ExecuteLinkSP(ByVal objLinkTable As clsTable, ByVal strStoredProcedure As String, ByVal strPrimeLink As String, ByVal intPrimeLinkID As Integer, ByVal strForeignLink As String, ByVal intForeignLinkID As Integer)
		ExecuteLinkSP(objLinkTable, strStoredProcedure, strPrimeLink, intPrimeLinkID, strForeignLink, intForeignLinkID, Nothing)
	End Sub

	Private Sub ExecuteLinkSP(ByVal objLinkTable As clsTable, ByVal strStoredProcedure As String, ByVal strPrimeLink As String, ByVal intPrimeLinkID As Integer, ByVal strForeignLink As String, ByVal intForeignLinkID As Integer, ByVal objTransaction As clsTransaction)
		ExecuteProcedure(strStoredProcedure, ParameterCollection("TableName", objLinkTable.Name, "PrimeLink", strPrimeLink, "PrimeLinkID", intPrimeLinkID, _
		 "ForeignLink", strForeignLink, "ForeignLinkID", intForeignLinkID), objTransaction)
	End Sub
	' **************************************************************************
	' Name : Delete Link SP
	' Purpose : This sub loads up a param collection and techincally deletes
	'           the archival link Sp's
	' **************************************************************************
	Private Sub DeleteLinkSP(ByVal objLinkTable As clsTable, ByVal strStoredProcedure As String, ByVal strPrimeLink As String, ByVal intPrimeLinkID As Integer)
		DeleteLinkSP(objLinkTable, strStoredProcedure, strPrimeLink, intPrimeLinkID, Nothing)
	End Sub

	Private Sub DeleteLinkSP(ByVal objLinkTable As clsTable, ByVal strStoredProcedure As String, ByVal strPrimeLink As String, ByVal intPrimeLinkID As Integer, ByVal objTransaction As clsTransaction)
		' No foreign link: the procedure deletes every link of the prime record.
		ExecuteLinkSP(objLinkTable, strStoredProcedure, strPrimeLink, intPrimeLinkID, Nothing, 0, objTransaction)
	End Sub

	' *************************************************************************************************
	' Name: SQLString
	' Purpose: This function returns a string safe for SQL inserts
	'			It adds a ' at the end and at the beginning and
	'			replaces ' with '', inside the string
	'			It handles NULLs (empty strings will be saved as Null)
	' *************************************************************************************************
	Public Shared Function SQLString(ByVal strText As String) As String
		If strText Is Nothing OrElse strText = "" Then Return "NULL"
		Return "'" & strText.Replace("'", "''") & "'"
	End Function
	' **************************************************************************
	' Name :	GetSecureDataTable
	' Purpose:	Given a table, return a datatable with the user's security filter
	'			applied to it
	' **************************************************************************
	Public Shared Function GetSecureDataTable(ByVal objTable As clsTable, ByVal objProfile As clsProfile, ByVal colMetadata As clsMaskObjDictionary) As DataTable
		Dim dtRows As DataTable = objTable.Database.GetDataTableBySQL("SELECT * FROM [" & objTable.Name & "]")
		RemoveInaccessibleRows(dtRows, objProfile)
		Return dtRows
	End Function

	''' <summary>The rows a selection selects (BuildSQL), less those the selection's profile may not see, as a table named after the selection's table.</summary>
	Public Shared Function GetSecureDataTable(ByVal objSelectInfo As clsSelectInfo) As DataTable
		Dim dtRows As DataTable = objSelectInfo.Table.Database.GetDataTableBySQL(objSelectInfo.Table.Database.BuildSQL(objSelectInfo))
		RemoveInaccessibleRows(dtRows, objSelectInfo.Profile)
		dtRows.TableName = objSelectInfo.Table.Name
		Return dtRows
	End Function

	''' <summary>A row that carries a security ID is kept only where the profile has that access.</summary>
	Private Shared Sub RemoveInaccessibleRows(ByVal dtRows As DataTable, ByVal objProfile As clsProfile)
		If Not dtRows.Columns.Contains("SecurityID") Then Exit Sub
		For Each objDR As DataRow In dtRows.Select("SecurityID > 0")
			If Not objProfile.HasAccess(CInt(objDR("SecurityID"))) Then dtRows.Rows.Remove(objDR)
		Next
	End Sub
	' **************************************************************************
	' Name : AppendToCommaString
	' Purpose : This function takes a var String and appends the 
	'			value passed to the var in comma delimited fashion
	' **************************************************************************
	Public Sub AppendToCommaString(ByRef strString As String, ByVal strValue As String)
		If strString = "" Then
			strString = strValue
		Else
			strString &= "," & strValue
		End If
	End Sub
	'*****************************************************************************
	' Name: GetConnectionString
	' Purpose: Decrypt the connection string.
	'*****************************************************************************
	Friend Shared Function GetConnectionString(ByVal strEncrypted As String) As Object
		Return New clsEncryption().DecryptBase64(strEncrypted)
	End Function
	'****************************************************************************
	' clsDatabaseBase.GetSequenceInfo
	' Purpose: Returns the sequence information for an auto number.
	'****************************************************************************
	
	Public Function GetSequenceInfo(ByVal intAutoNumberID As Integer, ByVal colMasks As clsMaskObjDictionary) As DataTable
		Return GetDataTable(SystemStoredProcedure.cGETMULTIPLESEQUENCE, ParameterCollection("AutoNumberID", intAutoNumberID))
	End Function

#End Region

#Region "Tables and links"
	''' <summary>The rows a clsSQL statement selects, its values passed as parameters.</summary>
	Public Function GetDataRows(ByVal objSQL As clsSQL) As DataRowCollection
		Dim strSQL As String = objSQL.ToString(Me)
		Return GetDataTableByValues(strSQL, objSQL.Values).Rows
	End Function

	''' <summary>Runs a statement whose parameters are named p0, p1, ... with the values in that order.</summary>
	Public Function GetDataTableByValues(ByVal strSQL As String, ByVal colValues As IList) As DataTable
		Using objConnection As IDbConnection = CreateConnection()
			Dim objCommand As IDbCommand = objConnection.CreateCommand()
			objCommand.CommandText = strSQL
			For intLoop As Integer = 0 To colValues.Count - 1
				objCommand.Parameters.Add(CreateCommandParameter("p" & intLoop.ToString, colValues(intLoop)))
			Next
			objConnection.Open()
			Dim dtRows As New DataTable
			dtRows.Load(objCommand.ExecuteReader())
			Return dtRows
		End Using
	End Function

	''' <summary>
	''' Runs a statement whose parameters are named p0, p1, ... with the values in that order, in
	''' the transaction when one is given; the rows it changed.
	''' </summary>
	Public Function ExecuteByValues(ByVal strSQL As String, ByVal colValues As IList, ByVal objTransaction As clsTransaction) As Integer
		Dim objConnection As IDbConnection = If(objTransaction Is Nothing, CreateConnection(), objTransaction.Connection)
		Try
			Dim objCommand As IDbCommand = objConnection.CreateCommand()
			objCommand.CommandText = strSQL
			If objTransaction IsNot Nothing Then objCommand.Transaction = objTransaction.Transaction
			For intLoop As Integer = 0 To colValues.Count - 1
				objCommand.Parameters.Add(CreateCommandParameter("p" & intLoop.ToString, colValues(intLoop)))
			Next
			If objTransaction Is Nothing Then objConnection.Open()
			Return objCommand.ExecuteNonQuery()
		Finally
			If objTransaction Is Nothing Then objConnection.Dispose()
		End Try
	End Function

	''' <summary>The name a table has in the database, or the name given when it is not known.</summary>
	Public Function GetTableName(ByVal strTable As String) As String
		Dim objTable As clsTable = Me.TableInfo.Tables(strTable)
		If objTable Is Nothing Then Return strTable
		Return objTable.Name
	End Function

	''' <summary>
	''' The field links that join two tables: those from strTable1 to strTable2, and when
	''' blnBothWays also those from strTable2 to strTable1.
	''' </summary>
	Public Function FindRelationship(ByVal strTable1 As String, ByVal strTable2 As String, ByVal blnBothWays As Boolean) As clsFieldLink()
		Dim colLinks As New ArrayList
		Dim objTable1 As clsTable = Me.TableInfo.Tables(strTable1)
		Dim objTable2 As clsTable = Me.TableInfo.Tables(strTable2)
		For Each objLink As clsFieldLink In clsFieldLink.GetForeignLinks(objTable2, Me).Values
			If objLink.PrimeTableID = objTable1.ID Then colLinks.Add(objLink)
		Next
		If blnBothWays Then
			For Each objLink As clsFieldLink In clsFieldLink.GetForeignLinks(objTable1, Me).Values
				If objLink.PrimeTableID = objTable2.ID Then colLinks.Add(objLink)
			Next
		End If
		Return CType(colLinks.ToArray(GetType(clsFieldLink)), clsFieldLink())
	End Function
#End Region

#Region "Auto-number and auto-fill procedures"
	''' <summary>Runs one of the auto-number or auto-fill procedures with its origin and values.</summary>
	Private Function ExecStoredFunction(ByVal strName As String, ByVal eOrigin As clsOrigin.OriginTypes, ByVal ParamArray arrNameValues() As Object) As DataTable
		Dim colParams As clsDBIParameterCollection = ParameterCollection(arrNameValues)
		colParams.Add(CreateCommandParameter("Origin", CInt(eOrigin)))
		Return GetDataTable(strName, colParams)
	End Function

	''' <summary>Command parameters from name, value pairs, in that order.</summary>
	Public Function ParameterCollection(ByVal ParamArray arrNameValues() As Object) As clsDBIParameterCollection
		Dim colParams As New clsDBIParameterCollection
		For intLoop As Integer = 0 To arrNameValues.Length - 2 Step 2
			colParams.Add(CreateCommandParameter(CStr(arrNameValues(intLoop)), arrNameValues(intLoop + 1)))
		Next
		Return colParams
	End Function

	''' <summary>The objects of objType built from the rows, in a new dictionary of objDictionaryType keyed by ID.</summary>
	Private Function RowsToDictionary(ByVal dtRows As DataTable, ByVal objType As Type, ByVal objDictionaryType As Type) As Object
		Dim objDictionary As Object = Activator.CreateInstance(objDictionaryType)
		For Each objDR As DataRow In dtRows.Rows
			Dim objItem As clsDBObjBase = ObjectDBCommands.CreateFromRow(objType, objDR, Me)
			objDictionary.Add(objItem.ID.ToString, objItem)
		Next
		Return objDictionary
	End Function

	Private Function RowToObject(ByVal dtRows As DataTable, ByVal objType As Type) As clsDBObjBase
		Dim objDR As DataRow = ObjectDBCommands.FirstRow(dtRows)
		If objDR Is Nothing Then Return Nothing
		Return ObjectDBCommands.CreateFromRow(objType, objDR, Me)
	End Function

	Public Function ExecSPCol_fnclsAutoFills_Get(ByVal eOrigin As clsOrigin.OriginTypes) As clsAutoFillDictionary
		Return RowsToDictionary(ExecStoredFunction("fnclsAutoFills_Get", eOrigin), GetType(clsAutoFill), GetType(clsAutoFillDictionary))
	End Function

	Public Function ExecSP_fnclsAutoNumberFormat_Get(ByVal eOrigin As clsOrigin.OriginTypes, ByVal intID As Integer) As clsAutoNumberFormat
		Return RowToObject(ExecStoredFunction("fnclsAutoNumberFormat_Get", eOrigin, "ID", intID), GetType(clsAutoNumberFormat))
	End Function

	Public Function ExecSPCol_fnclsAutoNumberFormats_Get(ByVal eOrigin As clsOrigin.OriginTypes) As clsAutoNumberFormatDictionary
		Return RowsToDictionary(ExecStoredFunction("fnclsAutoNumberFormats_Get", eOrigin), GetType(clsAutoNumberFormat), GetType(clsAutoNumberFormatDictionary))
	End Function

	Public Function ExecSP_fnclsAutoNumberFormatMultipleSequence_Get(ByVal eOrigin As clsOrigin.OriginTypes, ByVal intID As Integer) As clsAutoNumberFormatMultipleSequence
		Return RowToObject(ExecStoredFunction("fnclsAutoNumberFormatMultipleSequence_Get", eOrigin, "ID", intID), GetType(clsAutoNumberFormatMultipleSequence))
	End Function

	''' <summary>The sequences of one format, or of every format when intAutoNumberFormatID is 0.</summary>
	Public Function ExecSPCol_fnclsAutoNumberFormatMultipleSequences_Get(ByVal eOrigin As clsOrigin.OriginTypes, ByVal intAutoNumberFormatID As Integer) As clsAutoNumberFormatMultipleSequenceDictionary
		Return RowsToDictionary(ExecStoredFunction("fnclsAutoNumberFormatMultipleSequences_Get", eOrigin, "AutoNumberFormatID", intAutoNumberFormatID), _
		 GetType(clsAutoNumberFormatMultipleSequence), GetType(clsAutoNumberFormatMultipleSequenceDictionary))
	End Function

	''' <summary>The days the database's today lies after the web server's.</summary>
	Public Function ExecSP_fnlngGetTodaysDateOffset(ByVal eOrigin As clsOrigin.OriginTypes) As Integer
		Dim dtRows As DataTable = ExecStoredFunction("fnlngGetTodaysDateOffset", eOrigin)
		If dtRows.Rows.Count = 0 Then Return 0
		Return CInt(dtRows.Rows(0)(0))
	End Function
#End Region

#Region "IDisposable Implementation"
	''' <summary>
	''' Implementing IDisposable lets callers release an instance with a Using block.
	''' Overridable lets each subclass add its own cleanup.
	''' </summary>
	Public Overridable Sub Dispose() Implements IDisposable.Dispose
		' An open current transaction is rolled back with its connection closed.
		If m_objTransaction IsNot Nothing Then EndTransaction(False)
	End Sub

#End Region

End Class
