Option Strict On
Option Explicit On

''' <summary>
''' State for one mask page: which operation it performs, which records are selected, the page it
''' came from, search info and grid pager positions. Dispose releases the mask objects and both
''' link-info dictionaries.
''' </summary>
Public Class clsMaskPageInfo
    Inherits clsPageInfo

    Implements IDisposable

    Private m_eType As enumMaskType

    ''' <summary>
    ''' Dispose below calls Dispose on every mask object held here.
    ''' </summary>
    Private m_colMaskObjs As clsMaskObjDictionary

    ''' <summary>
    '''   List of related tables to show as a drop-down so records can be re-parented.
    ''' </summary>
    Private m_colTableLinkInfos As clsTableLinkInfoDictionary

    ''' <summary>
    '''   List of foreign tables that can be added
    ''' </summary>
    Private m_colForeignTableInfos As clsTableLinkInfoDictionary

    Private m_colSelectedIDs As System.Collections.Hashtable
    Private m_objLinkedSearch As clsAdvancedSearch

    ''' <summary>
    ''' Dispose does not dispose this referenced page info.
    ''' </summary>
    Private m_objMaskPageInfo As clsMaskPageInfo
    Private m_objFKeyField As clsField

    Private m_objSearchPageInfo As clsSearchPageInfo

    Private m_intTypeID As Int32

    Private m_blnResolvedVersion As Boolean

    Private m_intSelectedEDOCID As Int32

    ''' <summary>
    ''' Hashtable of current page indexes used by grid controls.  Each grid must have a unique ID.  The key
    ''' should be something like GridProposedPages for a grid of proposed pages.  The index could change back to
    ''' page 1 if the user cancels an operation and re-enter the page.
    ''' </summary>
    Private m_colPageIndexes As System.Collections.Hashtable

    ''' <summary>
    '''   When adding or modifying a record, when a partmdp is in a level of a record group, the partmdp is automatically
    '''   selected when a record for that partmdp is being added.
    ''' </summary>
    Private m_intSequenceLevel As Int32

    ''' <summary>
    '''   If an auto-number field needs to be generated, then form the string based on this mask with replaced values for
    '''   any $$LEVEL() values.
    ''' </summary>
    Private m_strSequenceMask As String

    Private m_intPartMDPID As Int32

    ''' <summary>
    ''' Leaves MaskType as View (0) and SelectedIDs as Nothing, so IsMultiSelect throws until
    ''' SelectedIDs is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()


    End Sub

    Public Sub New(ByVal strURL As String, ByVal strTable As String, ByVal eType As enumMaskType, ByVal colSelectedIDs As System.Collections.Hashtable, ByVal objMaskPageInfo As clsMaskPageInfo, ByVal objFKeyField As clsField, ByVal objSearchPageInfo As clsSearchPageInfo, ByVal intTypeID As Int32)
        MyBase.New(strURL, strTable)

        m_eType = eType
        ' The Hashtable is kept by reference, not copied; changes the caller makes later show up
        ' here.
        m_colSelectedIDs = colSelectedIDs
        m_objMaskPageInfo = objMaskPageInfo
        m_objFKeyField = objFKeyField
        m_objSearchPageInfo = objSearchPageInfo
        m_intTypeID = intTypeID
    End Sub

    'action types 
    Public Enum enumMaskType
        ''' <summary>
        ''' Values are set explicitly, so reordering members does not change them.
        ''' </summary>
        View = 0
        Add = 1
        Modify = 2
        Metadata = 3
        Range = 4
        Delete = 5
        Move = 6
        NewPart = 7
        Clone = 8
        CloneAutofill = 9
        SaveSearch = 10
        Request = 11
    End Enum

    Public ReadOnly Property MaskType() As enumMaskType
        Get
            Return m_eType
        End Get
    End Property

    Public Property MaskObjCollection() As clsMaskObjDictionary
        Get
            Return m_colMaskObjs
        End Get
        Set(ByVal Value As clsMaskObjDictionary)
            m_colMaskObjs = Value
        End Set
    End Property

    Public Property ForeignTableInfoCollection() As clsTableLinkInfoDictionary
        Get
            Return m_colForeignTableInfos
        End Get
        Set(ByVal Value As clsTableLinkInfoDictionary)
            m_colForeignTableInfos = Value
        End Set
    End Property

    Public Property LinkTableInfoCollection() As clsTableLinkInfoDictionary
        Get
            Return m_colTableLinkInfos
        End Get
        Set(ByVal Value As clsTableLinkInfoDictionary)
            m_colTableLinkInfos = Value
        End Set
    End Property

    Public Property SelectedIDs() As System.Collections.Hashtable
        Get
            Return m_colSelectedIDs
        End Get
        Set(ByVal Value As System.Collections.Hashtable)
            m_colSelectedIDs = Value
        End Set
    End Property

    Public Property LinkedSearch() As clsAdvancedSearch
        Get
            Return m_objLinkedSearch
        End Get
        Set(ByVal Value As clsAdvancedSearch)
            m_objLinkedSearch = Value
        End Set
    End Property

    Public ReadOnly Property MaskPageInfo() As clsMaskPageInfo
        Get
            Return m_objMaskPageInfo
        End Get
    End Property

    Public ReadOnly Property ForeignKeyField() As clsField
        Get
            Return m_objFKeyField
        End Get
    End Property

    Public ReadOnly Property IsMultiSelect() As Boolean
        Get
            ' Throws when SelectedIDs is Nothing. One selected ID gives False, two or more give
            ' True.
            Return (m_colSelectedIDs.Count > 1)
        End Get
    End Property

    ''' <summary>
    '''   This is used to detect if we should add the available search when renavigating to the mask page.
    ''' </summary>
    Public ReadOnly Property SearchPageInfo() As clsSearchPageInfo
        Get
            Return m_objSearchPageInfo
        End Get
    End Property

    ''' <summary>
    '''   Use this type (recordtypelookup item) to filter the valid fields that should appear
    ''' </summary>
    Public Property TypeID() As Int32
        Get
            Return m_intTypeID
        End Get
        Set(ByVal Value As Int32)
            m_intTypeID = Value
        End Set
    End Property

    ''' <summary>
    '''   TRUE = this record needs a primary EDOC attached to it to be saved.
    ''' </summary>
    Public Property ResolvedVersion() As Boolean
        Get
            Return m_blnResolvedVersion
        End Get
        Set(ByVal Value As Boolean)
            m_blnResolvedVersion = Value
        End Set
    End Property

    ''' <summary>
    '''   Allows the methods called on the successful upload of an EDOC to do things with the file (like
    '''   add a version of the EDOC, add the resolved version, replace an existing EDOC, add attributes, etc.
    ''' </summary>
    Public Property SelectedEDOCID() As Int32
        Get
            Return m_intSelectedEDOCID
        End Get
        Set(ByVal Value As Int32)
            m_intSelectedEDOCID = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the value, not the key, of the first entry the Hashtable enumerates. Hashtable order
    ''' is not defined, so with several selections any one of them may come back. Returns 0 when
    ''' SelectedIDs is Nothing or empty.
    ''' </summary>
    Public Function GetSelectionID() As Int32

        If m_colSelectedIDs Is Nothing Then Return 0

        Dim objEnumerator As System.Collections.IDictionaryEnumerator
        Dim intID As Int32

        intID = 0
        '* Use the enumerator to enumerate through
        '* the Hashtable
        objEnumerator = m_colSelectedIDs.GetEnumerator()

        If objEnumerator.MoveNext() Then
            ' Throws if the stored value cannot be converted to Int32.
            intID = CType(objEnumerator.Value, Int32)
        End If

        Return intID

    End Function

    ''' <summary>
    ''' The table is created on first use. The Hashtable indexer would also add a missing key, so
    ''' both branches end with strKey mapped to intPageIndex. A Nothing key throws
    ''' ArgumentNullException.
    ''' </summary>
    Public Sub AddUpdatePageIndex(ByVal strKey As String, ByVal intPageIndex As Int32)

        If m_colPageIndexes Is Nothing Then
            m_colPageIndexes = New System.Collections.Hashtable
        End If

        '* Update the page index
        If Not m_colPageIndexes.Contains(strKey) Then

            '* Add it, since it doesn't exist yet
            m_colPageIndexes.Add(strKey, intPageIndex)

        Else

            '* Update it with the current page index
            m_colPageIndexes(strKey) = intPageIndex

        End If

    End Sub

    ''' <summary>
    '''   If a Grid was on a mask the user has canceled out of then a "resolve"
    '''   flag will not have been unset since it was not saved.  This keeps track
    '''   of where the pager was on the grid so that if the user navigates to that page
    '''   grid with a resolve icon, the status of the EDOC resolve will persist.
    ''' </summary>
    Public Function GetPageIndex(ByVal strKey As String) As Int32

        ' 0 is returned when nothing was stored, so a stored 0 and a missing key look the same to
        ' the caller.
        If m_colPageIndexes Is Nothing Then
            Return 0
        End If

        If Not m_colPageIndexes.Contains(strKey) Then
            Return 0
        End If

        Return CType(m_colPageIndexes.Item(strKey), Int32)

    End Function

    ''' <summary>
    '''   Checks if this masktype is adding a record
    ''' </summary>
    Public Shared Function IsAddMaskType(ByVal eMaskType As enumMaskType) As Boolean

        ' Modify is not an add type. IsAddModifyMaskType is this list plus Modify, so keep both in
        ' step when adding a type.
        Return eMaskType = clsMaskPageInfo.enumMaskType.Add OrElse _
            eMaskType = clsMaskPageInfo.enumMaskType.NewPart OrElse _
            eMaskType = clsMaskPageInfo.enumMaskType.Clone OrElse _
            eMaskType = clsMaskPageInfo.enumMaskType.CloneAutofill

    End Function

    ''' <summary>
    '''   Checks if the Mask Type is adding or modifying a record
    ''' </summary>
    Public Shared Function IsAddModifyMaskType(ByVal eMaskType As enumMaskType) As Boolean

        Return (eMaskType = clsMaskPageInfo.enumMaskType.Add) OrElse _
            (eMaskType = clsMaskPageInfo.enumMaskType.Modify) OrElse _
                (eMaskType = clsMaskPageInfo.enumMaskType.NewPart) OrElse _
                    (eMaskType = clsMaskPageInfo.enumMaskType.Clone) OrElse _
                        (eMaskType = clsMaskPageInfo.enumMaskType.CloneAutofill)

    End Function

    ''' <summary>
    '''	Dispose
    '''	</summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Each mask object is disposed, but the dictionary is neither cleared nor set to Nothing,
        ' so a second call disposes them again.
        If Not (m_colMaskObjs Is Nothing) Then
            '* Dispose of each mask control for this screen
            For Each objMask As clsMaskObj In m_colMaskObjs.Values
                objMask.Dispose()
            Next
        End If
        If Not (m_colForeignTableInfos Is Nothing) Then
            m_colForeignTableInfos.Dispose()
        End If
        If Not (m_colTableLinkInfos Is Nothing) Then
            m_colTableLinkInfos.Dispose()
        End If
    End Sub

    ''' <summary>
    '''   Determines the current count of parts based on the Sequence array
    ''' </summary>
    Public Property SequenceLevel() As Int32
        Get
            Return m_intSequenceLevel
        End Get
        Set(ByVal Value As Int32)
            m_intSequenceLevel = Value
        End Set
    End Property

    ''' <summary>
    '''   Form the sequence mask based on the Sequence array
    ''' </summary>
    Public Property SequenceMask() As String
        Get
            Return m_strSequenceMask
        End Get
        Set(ByVal Value As String)
            m_strSequenceMask = Value
        End Set
    End Property

    ''' <summary>
    '''   When a new part is being added this the partmdp's ID
    '''   of the parent partmdp
    ''' </summary>
    Public Property PartMDPID() As Integer
        Get
            Return m_intPartMDPID
        End Get
        Set(ByVal Value As Integer)
            m_intPartMDPID = Value
        End Set
    End Property

End Class
