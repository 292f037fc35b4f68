''' <summary>
''' Bundles everything one select needs into a single object. The constructor takes the table,
''' profile, metadata, advanced and boolean searches, record count, search engine, start record,
''' sort objects, direction and select type. The end record, find record, equality flag, field list,
''' filter kind, where text and limit flag start at their defaults and are filled in later through
''' their properties. Every property only reads or replaces its own field, with no checks or side
''' effects.
''' </summary>
Public Class clsSelectInfo
	Private m_objTable As clsTable
	Private m_objProfile As clsProfile
	Private m_colMetadata As clsMaskObjDictionary
	Private m_objAS As clsAdvancedSearch
	Private m_objBoolSearch As clsBooleanSearch
	Private m_intNumRecords As Integer
	''' <summary>
	''' Set by the constructor, but Record can replace it later.
	''' </summary>
	Private m_colRecord As clsMaskObjDictionary		' View Record.
	Private m_colSortObjs As clsSortObjCollection
	Private m_blnForward As Boolean
	Private m_objIsys As ISYS.ISYSAsp
	''' <summary>
	''' Read-write through SelectType, so one object can be reused for a different kind of select.
	''' </summary>
	Private m_eSelectType As enumSelectType
	Private m_colRecordEnd As clsMaskObjDictionary	' View Record End.  This is for selects
													'   from saved keylists called KeyListRange.
	Private m_colFindRecord As clsMaskObjDictionary		' Find.

	''' <summary>
	''' Not set by the constructor, so it is False until EqualTo is assigned.
	''' </summary>
	Private m_blnEqualTo As Boolean			' Equal to OR Not Equal TO

	''' <summary>
	''' Nothing until FieldArray is assigned, so a caller reading it must allow for that.
	''' </summary>
	Private m_arrFields As ArrayList		' Array of all Fields to SELECT

	''' <summary>
	''' Starts as NONE, because NONE is the first member of enumFilterType and has the value 0.
	''' </summary>
	Private m_eFilterType As enumFilterType
	''' <summary>
	''' Nothing, not an empty string, until WhereString is assigned.
	''' </summary>
	Private m_strWhere As String


	''' <summary>
	''' False on construction; it is only ever changed through ExceededIsysLimit.
	''' </summary>
	Private m_blnExceededIsysLimit As Boolean

	''' <summary>
	''' Stores each argument as given, without checking for Nothing. The argument order differs from
	''' the field order: the boolean search comes last.
	''' </summary>
	Public Sub New(ByVal objTable As clsTable, ByVal objProfile As clsProfile, ByVal colMetadata As clsMaskObjDictionary, ByVal objAS As clsAdvancedSearch, ByVal intNumRecords As Integer, ByVal objIsys As ISYS.ISYSAsp, ByVal colRecord As clsMaskObjDictionary, ByVal colSortObjs As clsSortObjCollection, ByVal blnForward As Boolean, ByVal eSelectType As enumSelectType, ByVal objBoolSearch As clsBooleanSearch)
		Me.m_objTable = objTable
		Me.m_objProfile = objProfile
		Me.m_colMetadata = colMetadata
		Me.m_objAS = objAS
		Me.m_intNumRecords = intNumRecords
		Me.m_objIsys = objIsys
		Me.m_colRecord = colRecord
		Me.m_colSortObjs = colSortObjs
		Me.m_blnForward = blnForward
		Me.m_eSelectType = eSelectType
		Me.m_objBoolSearch = objBoolSearch
	End Sub

	Public ReadOnly Property Table() As clsTable
		Get
			Return Me.m_objTable
		End Get
	End Property
	Public ReadOnly Property Profile() As clsProfile
		Get
			Return Me.m_objProfile
		End Get
	End Property
	Public Property Metadata() As clsMaskObjDictionary
		Get
			Return Me.m_colMetadata
		End Get
		Set(ByVal Value As clsMaskObjDictionary)
			Me.m_colMetadata = Value
		End Set
	End Property
	Public Property AdvancedSearch() As clsAdvancedSearch
		Get
			Return Me.m_objAS
		End Get
		Set(ByVal Value As clsAdvancedSearch)
			Me.m_objAS = Value
		End Set
	End Property
	''' <summary>
	''' Fixed at construction; there is no setter.
	''' </summary>
	Public ReadOnly Property NumRecords() As Integer
		Get
			Return Me.m_intNumRecords
		End Get
	End Property
	Public Property Record() As clsMaskObjDictionary
		Get
			Return Me.m_colRecord
		End Get
		Set(ByVal Value As clsMaskObjDictionary)
			Me.m_colRecord = Value
		End Set
	End Property
	Public ReadOnly Property SortObjs() As clsSortObjCollection
		Get
			Return Me.m_colSortObjs
		End Get
	End Property
	Public Property Forward() As Boolean
		Get
			Return Me.m_blnForward
		End Get
		Set(ByVal Value As Boolean)
			Me.m_blnForward = Value
		End Set
	End Property
	''' <summary>
	''' Read-only, so the engine given to the constructor stays for the object's lifetime.
	''' </summary>
	Public ReadOnly Property IsysEngine() As ISYS.ISYSAsp
		Get
			Return Me.m_objIsys
		End Get
	End Property
	Public Property SelectType() As enumSelectType
		Get
			Return Me.m_eSelectType
		End Get
		Set(ByVal Value As enumSelectType)
			Me.m_eSelectType = Value
		End Set
	End Property

	Public Property RecordEnd() As clsMaskObjDictionary
		Get
			Return Me.m_colRecordEnd
		End Get
		Set(ByVal Value As clsMaskObjDictionary)
			Me.m_colRecordEnd = Value
		End Set
	End Property
	Public Property FindRecord() As clsMaskObjDictionary
		Get
			Return Me.m_colFindRecord
		End Get
		Set(ByVal Value As clsMaskObjDictionary)
			Me.m_colFindRecord = Value
		End Set
	End Property
	Public Property EqualTo() As Boolean
		Get
			Return Me.m_blnEqualTo
		End Get
		Set(ByVal Value As Boolean)
			Me.m_blnEqualTo = Value
		End Set
	End Property
	Public Property FieldArray() As ArrayList
		Get
			Return Me.m_arrFields
		End Get
		Set(ByVal Value As ArrayList)
			Me.m_arrFields = Value
		End Set
	End Property
	Public Property BooleanSearch() As clsBooleanSearch
		Get
			Return Me.m_objBoolSearch
		End Get
		Set(ByVal Value As clsBooleanSearch)
			Me.m_objBoolSearch = Value
		End Set
	End Property
	Public Property FilterType() As enumFilterType
		Get
			Return Me.m_eFilterType
		End Get
		Set(ByVal Value As enumFilterType)
			Me.m_eFilterType = Value
		End Set
	End Property
	Public Property WhereString() As String
		Get
			Return Me.m_strWhere
		End Get
		Set(ByVal Value As String)
			Me.m_strWhere = Value
		End Set
	End Property

	Public Property ExceededIsysLimit() As Boolean
		Get
			Return Me.m_blnExceededIsysLimit
		End Get
		Set(ByVal Value As Boolean)
			Me.m_blnExceededIsysLimit = Value
		End Set
	End Property

	' Type of select to perform.
	Public Enum enumSelectType
		''' <summary>
		''' The values are numbered from 0 in order, so PAGE is 1 and PRINT is 8. Inserting a member
		''' shifts every later value.
		''' </summary>
		COUNT = 0
		PAGE
		FIRSTROW
		EXPORT
		SELECTION
		FIND
		BUTTON
		VIEW
		PRINT
	End Enum

	''' <summary>
	''' Members take 0 to 3 in order, and NONE is 0, the default of m_eFilterType.
	''' </summary>
	Public Enum enumFilterType
		NONE
		METADATA
		ADVANCED
		''' <summary>
		''' The brackets let the keyword Boolean serve as a member name.
		''' </summary>
		[BOOLEAN]
	End Enum
End Class
