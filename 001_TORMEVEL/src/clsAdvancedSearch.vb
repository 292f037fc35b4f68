Option Strict On
Option Explicit On

''' <summary>
''' Class for storing advanced search. 
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class clsAdvancedSearch
  Implements IDisposable

#Region "Member variables"

  Private m_colMetaData As clsMaskObjDictionary
  Private m_colSearchJoins As clsAdvancedSearchDictionary
  Private m_objPrimaryField As clsField
  Private m_objForeignKeyField As clsField
  Private m_blnIsLinkTable As Boolean
  Private m_objTable As clsTable
  Private m_strTableAlias As String
  Private m_blnIsEmpty As Boolean
  Private m_blnSavedSearch As Boolean

#End Region

#Region "Constructors"

  ''' <summary>
  ''' Create an empty clsAdvancedSearch object.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()

    ' Nothing to do yet.

  End Sub

  ''' <summary>
  ''' Create a clsAdvancedSearch object.
  ''' </summary>
  ''' <param name="colMetaData">The collection of field metadata for the table.</param>
  ''' <param name="objTable">The table object to search.</param>
  ''' <param name="objPrimaryField">The primary field for the search.</param>
  ''' <param name="objForeignKeyField">The foreign key field for the search.</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal colMetaData As clsMaskObjDictionary, ByVal objTable As clsTable, ByVal objPrimaryField As clsField, ByVal objForeignKeyField As clsField, ByVal blnIsLinkTable As Boolean)

    ' The metadata collection, fields and table are held by reference, not copied.
    m_colMetaData = colMetaData
    ' Only this constructor creates the joins dictionary. After the parameterless constructor,
    ' it and the other references are Nothing, which Dispose allows for.
    m_colSearchJoins = New clsAdvancedSearchDictionary
    m_objPrimaryField = objPrimaryField
    m_objForeignKeyField = objForeignKeyField
    m_objTable = objTable
    m_blnIsLinkTable = blnIsLinkTable
    ' The alias starts as an empty string rather than Nothing.
    m_strTableAlias = ""
    m_blnSavedSearch = False

  End Sub

#End Region

#Region "Properties"

  ''' <summary>
  ''' Collection of field objects for the table.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Property MetaData() As clsMaskObjDictionary
    Get
      Return m_colMetaData
    End Get
    Set(ByVal Value As clsMaskObjDictionary)
      m_colMetaData = Value
    End Set
  End Property

  ''' <summary>
  ''' Collection of clsAdvancedSearch objects for joins.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Property SearchJoins() As clsAdvancedSearchDictionary
    Get
      Return m_colSearchJoins
    End Get
    Set(ByVal Value As clsAdvancedSearchDictionary)
      ' SearchJoins may be set to Nothing, in which case Dispose skips the child searches.
      m_colSearchJoins = Value
    End Set
  End Property

  ''' <summary>
  ''' The primary field for the search.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public ReadOnly Property PrimaryField() As clsField
    Get
      Return m_objPrimaryField
    End Get
  End Property

  ''' <summary>
  ''' The foreign key field for the search.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public ReadOnly Property ForeignKeyField() As clsField
    Get
      Return m_objForeignKeyField
    End Get
  End Property

  ''' <summary>
  ''' Primary table object.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public ReadOnly Property Table() As clsTable
    Get
      Return m_objTable
    End Get
  End Property

  ''' <summary>
  ''' Check if this is a search on a link table.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public ReadOnly Property IsLinkTable() As Boolean
    Get
      Return m_blnIsLinkTable
    End Get
  End Property

  ''' <summary>
  ''' Table alias for the table to be used in this search.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Property TableAlias() As String
    Get
      Return m_strTableAlias
    End Get
    Set(ByVal Value As String)
      m_strTableAlias = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns true if all child searches are also empty.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Property IsEmpty() As Boolean
    Get
      ' IsEmpty is only stored and defaults to False. Nothing in this class works out whether
      ' the child searches are empty.
      Return m_blnIsEmpty
    End Get
    Set(ByVal Value As Boolean)
      m_blnIsEmpty = Value
    End Set
  End Property


  ''' <summary>
  ''' Flags this as a saved search.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Property IsSavedSearch() As Boolean
    Get
      Return m_blnSavedSearch
    End Get
    Set(ByVal Value As Boolean)
      m_blnSavedSearch = Value
    End Set
  End Property

#End Region

#Region "Methods"

  ''' <summary> Performs application-defined tasks associated with freeing, releasing, or
  ''' resetting unmanaged resources.</summary>
  ''' <remarks>Releases resources allocated by the object.</remarks>
  Public Sub Dispose() Implements IDisposable.Dispose
    Dim objSearch As clsAdvancedSearch
    Dim strSearchName As String

    'loop through any child AdvancedSearch objects removing variables
    If Not m_colSearchJoins Is Nothing Then
      ' Each value is cast to clsAdvancedSearch and disposed recursively. Children are not
      ' removed during the loop, so the key collection does not change while it is enumerated.
      For Each strSearchName In m_colSearchJoins.Keys

        'get the child search
        objSearch = m_colSearchJoins.Item(strSearchName)

        'Recursive call to this object
        objSearch.Dispose()
      Next

      'remove child searches
      m_colSearchJoins = Nothing
    End If

    ' These references are released, not disposed. A second Dispose call finds the joins already
    ' Nothing and only clears these again.
    m_colMetaData = Nothing
    m_objPrimaryField = Nothing
    m_objForeignKeyField = Nothing
    m_objTable = Nothing


  End Sub

#End Region

End Class
