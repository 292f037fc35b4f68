''' <summary>
''' Extends the page state with what a search page keeps: the search field, selected IDs, filter
''' data, advanced and Boolean search objects, link and parent information, SQL texts for results,
''' counts, export and first row, paging positions and the current DataTable. The long constructor
''' passes the URL and table to clsPageInfo and stores its other arguments. All remaining members
''' start at their defaults and are filled in through their setters. LinkedObj and SearchType can be
''' given only through that constructor, so an instance from the empty constructor keeps them at
''' Nothing and Normal.
''' </summary>
Public Class clsSearchPageInfo
    Inherits clsPageInfo

#Region " Constructor "

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Object arguments are stored as the references given, so the caller and this page info share
    ''' the same Hashtable and dictionaries; a Nothing argument leaves the matching property
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal strURL As String, ByVal strTable As String, _
                   ByVal strSearchField As String, ByVal colSelectedIDs  As Hashtable, _
                   ByVal objAdvancedSearch As clsAdvancedSearch, _
                   ByVal objLinkedObj As clsMaskControlValue, _
                   ByVal objTableLinkInfo As clsTableLinkInfo, _
                   ByVal colFilterData As clsMaskObjDictionary, _
                   ByVal eSearchType As enumSearchType, _
                   ByVal objParent As clsParentObject, _
                   ByVal strSQL As String, ByVal objBoolSearch As clsBooleanSearch)
        ' VB requires MyBase.New as the first statement; it sets only the URL and table name,
        ' leaving the base's stop flag, index, script, message and files at their defaults.
        MyBase.New(strURL, strTable)
        m_strSearchField = strSearchField
        m_colSelectedIDs = colSelectedIDs
        m_colFilterData = colFilterData
        m_objAdvancedSearch = objAdvancedSearch
        m_objTableLinkInfo = objTableLinkInfo
        m_objLinkedObj = objLinkedObj
        m_eSearchType = eSearchType
        m_objParent = objParent
        'this is used for Boolean Search
        m_strSQL = strSQL
        m_objBoolSearch = objBoolSearch
    End Sub


#End Region

#Region " Public Methods and Properties "
    Private m_strSearchField As String
    Public Property [SearchField]() As String
        Get
            Return m_strSearchField
        End Get
        Set(ByVal strSearchField As String)
            m_strSearchField = strSearchField
        End Set
    End Property
    Private m_colFilterData As clsMaskObjDictionary
    Public Property [FilterData]() As clsMaskObjDictionary
        Get
            Return m_colFilterData
        End Get
        Set(ByVal colValue As clsMaskObjDictionary)
            m_colFilterData = colValue
        End Set
    End Property
    Private m_objAdvancedSearch As clsAdvancedSearch
    Public Property [AdvancedSearch]() As clsAdvancedSearch
        Get
            Return m_objAdvancedSearch
        End Get
        Set(ByVal value As clsAdvancedSearch)
            m_objAdvancedSearch = value
        End Set
    End Property
    Private m_objLinkedObj As clsMaskControlValue
    Public ReadOnly Property [LinkedObj]() As clsMaskControlValue
        Get
            Return m_objLinkedObj
        End Get
    End Property
    ''' <summary>
    ''' Neither constructor sets this, so it stays Nothing until assigned.
    ''' </summary>
    Private m_colSortObjs As clsSortObjCollection
    Public Property [SortObjCollection]() As clsSortObjCollection
        Get
            Return m_colSortObjs
        End Get
        Set(ByVal value As clsSortObjCollection)
            m_colSortObjs = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a new table does not dispose the previous one; only ClearDataTable disposes.
    ''' </summary>
    Private m_objDataTable As DataTable
    Public Property [DataTable]() As DataTable
        Get
            Return m_objDataTable
        End Get
        Set(ByVal value As DataTable)
            m_objDataTable = value
        End Set
    End Property

    Private m_colSelectedIDs As Hashtable
    Public Property [SelectedIDs]() As Hashtable
        Get
            Return m_colSelectedIDs
        End Get
        Set(ByVal value As Hashtable)
            m_colSelectedIDs = value
        End Set
    End Property
    Private m_objTableLinkInfo As clsTableLinkInfo
    Public Property [TableLinkInfo]() As clsTableLinkInfo
        Get
            Return m_objTableLinkInfo
        End Get
        Set(ByVal objTableLinkInfo As clsTableLinkInfo)
            m_objTableLinkInfo = objTableLinkInfo
        End Set
    End Property

    ''' <summary>
    ''' The explicit numbers fix each value. Normal is 0, so it is also what m_eSearchType holds
    ''' when no constructor argument sets it.
    ''' </summary>
    Public Enum enumSearchType
        Normal = 0
        ViewOnly = 1
        SelectEDOC = 2
        SaveSearch = 3
        NoSelection = 4
        AdvancedSearch = 5
        SelectSequence = 6
    End Enum

    ''' <summary>
    ''' True only for Normal and AdvancedSearch; ViewOnly, SelectEDOC, SaveSearch, NoSelection and
    ''' SelectSequence give False. Since the default type is Normal, an instance from the empty
    ''' constructor reports True.
    ''' </summary>
    Public ReadOnly Property [IsMultiSelect]() As Boolean
        Get
            Return m_eSearchType = enumSearchType.Normal OrElse m_eSearchType = enumSearchType.AdvancedSearch
        End Get
    End Property

    ''' <summary>
    ''' FirstRow, StartIndex and FirstRowSQL are separate stores; nothing here keeps them in step.
    ''' </summary>
    Private m_intFirstRow As Integer
    Public Property [FirstRow]() As Integer
        Get
            Return m_intFirstRow
        End Get
        Set(ByVal value As Integer)
            m_intFirstRow = value
        End Set
    End Property

    Private m_objParent As clsParentObject
    Public Property [ParentObj]() As clsParentObject
        Get
            Return m_objParent
        End Get
        Set(ByVal objParent As clsParentObject)
            m_objParent = objParent
        End Set
    End Property

    Private m_strSQL As String
    Public Property [SQL]() As String
        Get
            Return m_strSQL
        End Get
        Set(ByVal strSQL As String)
            m_strSQL = strSQL
        End Set
    End Property

    Private m_eSearchType As enumSearchType
    Public ReadOnly Property [SearchType]() As enumSearchType
        Get
            Return m_eSearchType
        End Get
    End Property

    Private m_strExportSQL As String
    Public Property [ExportSQL]() As String
        Get
            Return m_strExportSQL
        End Get
        Set(ByVal value As String)
            m_strExportSQL = value
        End Set
    End Property

    ''' <summary>
    ''' Not tied to CountSQL; each is set only through its own setter.
    ''' </summary>
    Private m_intRecordCount As Integer
    Public Property [RecordCount]() As Integer
        Get
            Return m_intRecordCount
        End Get
        Set(ByVal intRecordCount As Integer)
            m_intRecordCount = intRecordCount
        End Set
    End Property

    Private m_strCountSQL As String
    Public Property [CountSQL]() As String
        Get
            Return m_strCountSQL
        End Get
        Set(ByVal SQL As String)
            m_strCountSQL = SQL
        End Set
    End Property

    'hold last record in Page info object
    Private m_colRecord As clsMaskObjDictionary
    Public Property [Record]() As clsMaskObjDictionary
        Get
            Return m_colRecord
        End Get
        Set(ByVal colRecord As clsMaskObjDictionary)
            m_colRecord = colRecord
        End Set
    End Property

    Private m_blnForward As Boolean
    Public Property [Forward]() As Boolean
        Get
            Return m_blnForward
        End Get
        Set(ByVal value As Boolean)
            m_blnForward = value
        End Set
    End Property

    Private m_strFirstRowSQL As String
    Public Property [FirstRowSQL]() As String
        Get
            Return m_strFirstRowSQL
        End Get
        Set(ByVal value As String)
            m_strFirstRowSQL = value
        End Set
    End Property

    ''' <summary>
    ''' ClearDataTable leaves this row reference in place.
    ''' </summary>
    Private m_objSelectionStartRow As DataRow
    Public Property [SelectionStartRow]() As DataRow
        Get
            Return m_objSelectionStartRow
        End Get
        Set(ByVal value As DataRow)
            m_objSelectionStartRow = value
        End Set
    End Property

    Private m_intCtrlIndexID As Integer
    Public Property [CtrlIndexID]() As Integer
        Get
            Return m_intCtrlIndexID
        End Get
        Set(ByVal value As Integer)
            m_intCtrlIndexID = value
        End Set
    End Property

    Private m_intCtrlIndex As Integer
    Public Property [CtrlIndex]() As Integer
        Get
            Return m_intCtrlIndex
        End Get
        Set(ByVal value As Integer)
            m_intCtrlIndex = value
        End Set
    End Property

    Private m_intStartIndex As Integer
    Public Property [StartIndex]() As Integer
        Get
            Return m_intStartIndex
        End Get
        Set(ByVal value As Integer)
            m_intStartIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False; no member here reads it.
    ''' </summary>
    Private m_blnEqualTo As Boolean
    Public Property [EqualTo]() As Boolean
        Get
            Return m_blnEqualTo
        End Get
        Set(ByVal value As Boolean)
            m_blnEqualTo = value
        End Set
    End Property

    'Set and get the Boolean Search Object for this SearchpageInfo Object
    Private m_objBoolSearch As clsBooleanSearch
    Public Property [BoolSearch]() As clsBooleanSearch
        Get
            Return m_objBoolSearch
        End Get
        Set(ByVal value As clsBooleanSearch)
            m_objBoolSearch = value
        End Set
    End Property

    Private m_strWhere As String
    Public Property [WhereString]() As String
        Get
            Return m_strWhere
        End Get
        Set(ByVal strWhere As String)
            m_strWhere = strWhere
        End Set
    End Property

    ''' <summary>
    ''' Returns the larger of CtrlIndexID and CtrlIndex, and CtrlIndex on a tie, which is the same
    ''' number. For example, CtrlIndexID 7 with CtrlIndex 3 gives 7, and 2 with 5 gives 5. When
    ''' neither is set, both are 0 and the result is 0.
    ''' </summary>
    Public Function GetSelectionID() As Integer
        If m_intCtrlIndexID > m_intCtrlIndex Then
            Return m_intCtrlIndexID
        Else
            Return m_intCtrlIndex
        End If
    End Function

    'setting data table to nothing to make object smaller
    'for web farm code
    Public Sub ClearDataTable()
        ' Disposes the table before dropping the reference. The check for Nothing lets this run
        ' again, or before any table was set, without error.
        If m_objDataTable IsNot Nothing Then m_objDataTable.Dispose()
        m_objDataTable = Nothing
    End Sub

#End Region


End Class
