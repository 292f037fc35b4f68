Option Strict Off
Option Explicit On


' **************************************************************************
'	clsDBObjBase : Base class of the objects kept in database tables. Holds
'	the columns every such table has (ID, ExternalID, Name, SecurityID,
'	TypeID, UniqueIdentifier) and loads objects by ID or as lists through
'	the database object.
' **************************************************************************
Public MustInherit Class clsDBObjBase
	Implements IDisposable

#Region "Delegates"
	''' <summary>
	''' Builds one object from a row. Each subclass hands in its own Private Shared c_objCreator,
	''' the only code that can reach its Private row constructor.
	''' </summary>
	Public Delegate Function CreatorDelegate(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
#End Region

#Region "Local Variables"
	Protected m_intID As Integer
	Protected m_strExternalID As String
	Protected m_strName As String
	Protected m_intSecurityID As Integer
	Protected m_intTypeID As Integer
	Protected m_strUniqueIdentifier As String
	Protected m_strTableName As String
	Protected m_eObjectType As clsDBConstants.clsObjectTypes
	Protected m_objPDBConstants As New clsPDBConstants
	Protected m_objDatabase As clsDatabaseBase
#End Region

#Region "Constructors"
	Public Sub New()
	End Sub

	''' <summary>
	''' Copies the common columns the row has; a column the table lacks leaves its default.
	''' </summary>
	Public Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		m_objDatabase = objDatabase
		m_intID = GetInt(RowValue(objDR, "ID"))
		m_strExternalID = GetString(RowValue(objDR, "ExternalID"))
		m_strName = GetString(RowValue(objDR, "Name"))
		m_intSecurityID = GetInt(RowValue(objDR, "SecurityID"))
		m_intTypeID = GetInt(RowValue(objDR, "TypeID"))
		m_strUniqueIdentifier = GetString(RowValue(objDR, "UniqueIdentifier"))
	End Sub

	Public Sub New(ByVal objDatabase As clsDatabaseBase, ByVal intID As Integer, ByVal strExternalID As String, ByVal intSecurityID As Integer)
		m_objDatabase = objDatabase
		m_intID = intID
		m_strExternalID = strExternalID
		m_intSecurityID = intSecurityID
	End Sub

	Public Sub New(ByVal objDatabase As clsDatabaseBase, ByVal intID As Integer, ByVal strExternalID As String, ByVal intSecurityID As Integer, ByVal intTypeID As Integer)
		Me.New(objDatabase, intID, strExternalID, intSecurityID)
		m_intTypeID = intTypeID
	End Sub
#End Region

#Region "Properties"
	Public Property ID() As Integer
		Get
			Return m_intID
		End Get
		Set(ByVal Value As Integer)
			m_intID = Value
		End Set
	End Property

	Public Property ExternalID() As String
		Get
			Return m_strExternalID
		End Get
		Set(ByVal Value As String)
			m_strExternalID = Value
		End Set
	End Property

	Public Property Name() As String
		Get
			Return m_strName
		End Get
		Set(ByVal Value As String)
			m_strName = Value
		End Set
	End Property

	Public ReadOnly Property SecurityID() As Integer
		Get
			Return m_intSecurityID
		End Get
	End Property

	Public ReadOnly Property TypeID() As Integer
		Get
			Return m_intTypeID
		End Get
	End Property

	Public ReadOnly Property UniqueIdentifier() As String
		Get
			Return m_strUniqueIdentifier
		End Get
	End Property

	''' <summary>The key a keyed dictionary files the object under: its ID as text.</summary>
	Public ReadOnly Property Key() As String
		Get
			Return m_intID.ToString
		End Get
	End Property

	Public Property Database() As clsDatabaseBase
		Get
			Return m_objDatabase
		End Get
		Set(ByVal Value As clsDatabaseBase)
			m_objDatabase = Value
		End Set
	End Property

	''' <summary>The table the object lives in: set by the subclass, or named after its object type.</summary>
	Public ReadOnly Property TableName() As String
		Get
			If m_strTableName <> "" Then Return m_strTableName
			Return ObjectDBCommands.TableName(Me.GetType)
		End Get
	End Property
#End Region

#Region "Shared loaders"
	Private Shared Function RowValue(ByVal objDR As DataRow, ByVal strColumn As String) As Object
		If objDR Is Nothing OrElse Not objDR.Table.Columns.Contains(strColumn) Then Return Nothing
		Return objDR(strColumn)
	End Function

	Protected Shared Function GetInt(ByVal objValue As Object) As Integer
		If objValue Is Nothing OrElse IsDBNull(objValue) Then Return clsDBConstants.cintNULL_INT
		Return CInt(objValue)
	End Function

	Protected Shared Function GetString(ByVal objValue As Object) As String
		If objValue Is Nothing OrElse IsDBNull(objValue) Then Return clsDBConstants.cstrNULL_STR
		Return CStr(objValue)
	End Function

	''' <summary>The row of strTableName with intID, or Nothing.</summary>
	Protected Shared Function RowByID(ByVal strTableName As String, ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As DataRow
		Return ObjectDBCommands.FirstRow(objDatabase.GetItem(strTableName, intID))
	End Function

	Private Shared Function FirstObject(ByVal dtRows As DataTable, ByVal objCreator As CreatorDelegate, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Dim objDR As DataRow = ObjectDBCommands.FirstRow(dtRows)
		If objDR Is Nothing Then Return Nothing
		Return objCreator(objDR, objDatabase)
	End Function

	''' <summary>One row of strTableName by ID, built by objCreator; Nothing when there is none.</summary>
	Public Shared Function GetItem(ByVal intID As Integer, ByVal strTableName As String, ByVal objCreator As CreatorDelegate, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return FirstObject(objDatabase.GetItem(strTableName, intID), objCreator, objDatabase)
	End Function

	''' <summary>
	''' Runs a named query: "Login" checks the "UserName" and "Password" pairs through the
	''' database's Login; "GetDefault" runs the default-profile procedure with the name/value
	''' pairs as parameters. The first row returned is built by objCreator.
	''' </summary>
	Public Shared Function GetItem(ByVal strQueryName As String, ByVal strTableName As String, ByVal objCreator As CreatorDelegate, ByVal objDatabase As clsDatabaseBase, ByVal strFields As String, ByVal ParamArray arrNameValues() As Object) As clsDBObjBase
		Dim colValues As New Hashtable(StringComparer.OrdinalIgnoreCase)
		For intLoop As Integer = 0 To arrNameValues.Length - 2 Step 2
			colValues(CStr(arrNameValues(intLoop))) = arrNameValues(intLoop + 1)
		Next

		Select Case strQueryName
			Case "Login"
				Return FirstObject(objDatabase.Login(CStr(colValues("UserName")), CStr(colValues("Password"))), objCreator, objDatabase)
			Case "GetDefault"
			Case Else
				Throw New ArgumentException("Unknown query " & strQueryName, "strQueryName")
		End Select

		Return FirstObject(objDatabase.GetDataTable(objDatabase.SystemStoredProcedure.cPROFILE_GETDEFAULT, objDatabase.ParameterCollection(arrNameValues)), objCreator, objDatabase)
	End Function

	''' <summary>
	''' The rows of strTableName, all of them or those whose strFieldName equals objValue, each
	''' built by objCreator and added to a new dictionary of objDictionaryType.
	''' </summary>
	Public Shared Function GetListDictionary(ByVal strTableName As String, ByVal objDictionaryType As Type, ByVal objCreator As CreatorDelegate, ByVal objDatabase As clsDatabaseBase, _
	 Optional ByVal strFieldName As String = Nothing, Optional ByVal objValue As Object = Nothing, Optional ByVal objTransaction As clsTransaction = Nothing, Optional ByVal blnUnused As Boolean = False) As Object
		Dim objDictionary As Object = Activator.CreateInstance(objDictionaryType)
		Dim dtRows As DataTable
		If TypeOf objValue Is clsDBObjBase Then
			dtRows = objDatabase.GetList(strTableName, strFieldName, CType(objValue, clsDBObjBase), objTransaction)
		Else
			dtRows = objDatabase.GetList(strTableName, strFieldName, If(objValue Is Nothing, 0, CInt(objValue)), objTransaction)
		End If
		For Each objDR As DataRow In dtRows.Rows
			objDictionary.Add(objCreator(objDR, objDatabase))
		Next
		Return objDictionary
	End Function

	''' <summary>Loads the row with intID of the table objBlank's type lives in, as that type.</summary>
	Protected Shared Function GetObjectByID(ByVal objBlank As clsDBObjBase, ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Dim objDR As DataRow = RowByID(objBlank.TableName, intID, objDatabase)
		If objDR Is Nothing Then Return Nothing
		Return ObjectDBCommands.CreateFromRow(objBlank.GetType, objDR, objDatabase)
	End Function

	''' <summary>A reader over every row of the table objType lives in; the caller closes it.</summary>
	Protected Shared Function GetListData(ByVal objType As Type, ByVal objDatabase As clsDatabaseBase) As SqlDataReader
		Dim objConnection As SqlConnection = CType(objDatabase.CreateConnection(), SqlConnection)
		Dim objCommand As New SqlCommand("SELECT * FROM " & objDatabase.SQLWord(ObjectDBCommands.TableName(objType)), objConnection)
		objConnection.Open()
		Return objCommand.ExecuteReader(CommandBehavior.CloseConnection)
	End Function
#End Region

#Region "Saving"
	''' <summary>
	''' Inserts the object (ID 0 or unset) or updates its row, with the common columns, through
	''' the system insert and update procedures. An insert takes the new ID.
	''' </summary>
	Public Overridable Sub Save()
		Me.Save(Nothing)
	End Sub

	Public Overridable Sub Save(ByVal objTransaction As clsTransaction)
		Dim blnInsert As Boolean = (m_intID = 0 OrElse m_intID = clsDBConstants.cintNULL_INT)
		With m_objDatabase
			Dim colParams As clsDBIParameterCollection = .ParameterCollection("TableName", Me.TableName, "ID", If(blnInsert, 0, m_intID), _
			 "ExternalID", clsDatabaseBase.CheckNullValue(m_strExternalID, clsDBConstants.cstrNULL_STR), _
			 "SecurityID", clsDatabaseBase.CheckNullValue(m_intSecurityID, clsDBConstants.cintNULL_INT), _
			 "TypeID", clsDatabaseBase.CheckNullValue(m_intTypeID, clsDBConstants.cintNULL_INT))
			Dim dtResult As DataTable = .GetDataTable(If(blnInsert, .SystemStoredProcedure.cINSERT, .SystemStoredProcedure.cUPDATE), colParams, objTransaction)
			If blnInsert AndAlso dtResult IsNot Nothing AndAlso dtResult.Rows.Count > 0 Then m_intID = CInt(dtResult.Rows(0)(0))
		End With
	End Sub
#End Region

#Region "IDisposable Implementation"
	Public Overridable Sub Dispose() Implements IDisposable.Dispose
		m_objDatabase = Nothing
	End Sub
#End Region

End Class
