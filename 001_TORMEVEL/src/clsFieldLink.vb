Imports System.Data.OleDb
Imports Oracle.DataAccess.Client
Imports System.Web
Imports System.Security.Permissions

''' <summary>
''' One link between a prime table and a foreign table's field, read from a flink_fields row; the
''' shared functions build dictionaries of these from queries.
''' </summary>
Public Class clsFieldLink
  '----------------------------------------------------------------------------------------------------------------------------------
  Implements System.IDisposable
  '----------------------------------------------------------------------------------------------------------------------------------
#Region "Declarations"

  Private m_intID As Integer
  Private m_strExternalID As String
  Private m_intPrimeTableID As Integer
  Private m_intForeignTableID As Integer
  Private m_intForeignFieldID As Integer
  Private m_strPrimeTable As String
  Private m_intPrimeTableSecurityID As Integer
  Private m_blnIsVisible As Boolean
  Private m_blnIsMandatory As Boolean
  Private m_strForeignTable As String
  Private m_intSortOrder As Integer
  Private m_intCaptionID As Integer
  Private m_objCaption As clsCaption
  Private m_objDatabase As clsDatabaseBase
  ''' <summary>
  ''' Created only by the row constructor, so an instance from New() returns Nothing from
  ''' TypeFieldLinkInfos.
  ''' </summary>
  Private m_colTypeFieldLinkInfos As clsTypeFieldLinkInfoDictionary

#End Region 'Declarations

#Region "Constructors"
  '----------------------------------------------------------------------------------------------------------------------------------
  Public Sub New()
    '----------------------------------------------------------------------------------------------------------------------------------
  End Sub

  ''' <summary>
  ''' Private: filled instances come only from GetFieldLinks and GetForeignLinks, which pass rows of
  ''' their own queries.
  ''' </summary>
  Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
    '-------------------------------------------------------------------------------------------------------
    m_intID = IfNull(objDR.Item("flink_pkey"), 0)
    ' ExternalID is the flink_unique column, which GetFieldLinks uses as the dictionary key.
    m_strExternalID = IfNull(objDR.Item("flink_unique"), vbNullString)
    m_intPrimeTableID = IfNull(objDR.Item("flink_tblprime"), 0)
    m_intForeignTableID = IfNull(objDR.Item("flink_tblforeign"), 0)
    m_intForeignFieldID = IfNull(objDR.Item("flink_fldforeign_pkey"), 0)
    ' In the GetFieldLinks query, tbl_name is selected from flink_fields, while tbl_security and
    ' table_name come from tblforeign, joined on flink_tblforeign.
    m_strPrimeTable = IfNull(objDR.Item("tbl_name"), vbNullString)
    m_intPrimeTableSecurityID = IfNull(objDR.Item("tbl_security"), 0)
    m_strForeignTable = IfNull(objDR.Item("table_name"), vbNullString)
    ' The value is converted to Boolean, so 0 gives False and any other number True.
    m_blnIsVisible = IfNull(objDR.Item("flink_visible"), 0)
    m_blnIsMandatory = IfNull(objDR.Item("flink_mandatory"), 0)
    m_intCaptionID = IfNull(objDR.Item("flink_cptforeign"), 0)
    m_intSortOrder = IfNull(objDR.Item("flink_order"), 0)
    ' The database is kept for the lazy Caption and for the table lookups in LeftTable, LeftField,
    ' RightTable and RightField.
    m_objDatabase = objDatabase
    m_colTypeFieldLinkInfos = New clsTypeFieldLinkInfoDictionary

  End Sub

#End Region

#Region "Properties"
  '----------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property ID() As Integer
    '----------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_intID
    End Get
  End Property

  Public ReadOnly Property ExternalID() As String
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_strExternalID
    End Get
  End Property
  '----------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property PrimeTableID() As Integer
    '----------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_intPrimeTableID
    End Get
  End Property

  '----------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property ForeignTableID() As Integer
    '----------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_intForeignTableID
    End Get
  End Property

  '----------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property ForeignFieldID() As Integer
    '----------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_intForeignFieldID
    End Get
  End Property

  '----------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property PrimeTable() As String
    '----------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_strPrimeTable
    End Get
  End Property
  '----------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property ForeignTable() As String
    '----------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_strForeignTable
    End Get
  End Property

  '----------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property PrimeTableSecurityID() As Integer
    '----------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_intPrimeTableSecurityID
    End Get
  End Property

  '----------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property IsVisible() As Boolean
    '----------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_blnIsVisible
    End Get
  End Property

  '----------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property IsMandatory() As Boolean
    '----------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_blnIsMandatory
    End Get
  End Property

  '----------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property SortOrder() As Integer
    '----------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_intSortOrder
    End Get
  End Property

  Public ReadOnly Property Caption() As clsCaption
    '-------------------------------------------------------------------------------------------------------
    Get
      If m_objCaption Is Nothing Then
        ' The caption is loaded on first use and kept; if GetCaption gives Nothing, the next
        ' access asks again.
        m_objCaption = clsCaption.GetCaption(m_intCaptionID, m_intForeignTableID, m_objDatabase)
      End If

      Return m_objCaption
    End Get
  End Property

  Public ReadOnly Property TypeFieldLinkInfos() As clsTypeFieldLinkInfoDictionary
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_colTypeFieldLinkInfos
    End Get
  End Property

  ''' <summary>The table the link starts from (the prime table).</summary>
  Public ReadOnly Property LeftTable() As clsTable
    Get
      ' Looked up in the database's table info on each access, keyed by the prime table ID;
      ' nothing is cached here.
      Return m_objDatabase.TableInfo.Tables(m_intPrimeTableID)
    End Get
  End Property

  ''' <summary>The prime table's identity field, which the foreign field refers to.</summary>
  Public ReadOnly Property LeftField() As clsField
    Get
      Return Me.LeftTable.Fields.GetIdentityField()
    End Get
  End Property

  ''' <summary>The table the link leads to (the foreign table).</summary>
  Public ReadOnly Property RightTable() As clsTable
    Get
      ' Same lookup, keyed by the foreign table ID.
      Return m_objDatabase.TableInfo.Tables(m_intForeignTableID)
    End Get
  End Property

  Public ReadOnly Property RightField() As clsField
    Get
      ' Builds a new clsField from the foreign table and field IDs on every access, so two reads
      ' give two distinct objects.
      Return New clsField(m_intForeignTableID, m_intForeignFieldID, m_objDatabase)
    End Get
  End Property

#End Region 'Properties

#Region "Methods"

  '----------------------------------------------------------------------------------------------------------------------------------
  Public Shared Function GetFieldLinks(ByVal objTable As clsTable, _
                                        ByVal objDatabase As clsDatabaseBase) As clsFieldLinkDictionary
    '-------------------------------------------------------------------------------------------------------
    Dim objLink As clsFieldLink
    Dim objSQL As clsSQL, rowsData As DataRowCollection
    Dim colLinks As clsFieldLinkDictionary

    ' Returns the visible, non-mandatory links whose prime table is objTable and whose
    ' flink_unique appears in a dataflow step of type 5 for the same table, read in flink_unique
    ' order.
    objSQL = New clsSQL

    ' FROM lists dataflow, dataflowstep, tblforeign and flink_fields; the last string is split at
    ' its comma into two tables, and a name already present is not added again.
    objSQL.AppendTables("dataflow")
    objSQL.AppendTables("dataflowstep", objSQL.Tables)
    objSQL.AppendTables("tblforeign, flink_fields")

    objSQL.AppendFieldList("tblforeign, table_name")
    objSQL.AppendFieldList("tblforeign, tbl_security")
    objSQL.AppendFieldList("flink_fields, tbl_name")
    objSQL.AppendFieldList("flink_fields, flink_tblforeign")
    objSQL.AppendFieldList("tblforeign, tbl_security")
    ' Aliased to keep the step's flink_unique apart from flink_fields.flink_unique in the row.
    objSQL.AppendFieldList("dataflowstep,flink_unique", "dfs_flink_unique_text")
    ' flink_fields.* supplies the flink_ columns the constructor reads.
    objSQL.AppendFieldList("flink_fields, *")

    ' Values containing a comma are read by clsSQL as columns, so this filter and the dataflow one
    ' are joins; "1", "1", "5" and the two table IDs become parameters p0 to p4 in that order.
    objSQL.AppendFilter("flink_fields,flink_tblforeign", "=", "tblforeign, tbl_id")
    ' "!=" is written as "<>" in the statement, so this keeps links whose flink_mandatory is other
    ' than 1.
    objSQL.AppendFilter("flink_fields,flink_mandatory", "!=", "1")
    objSQL.AppendFilter("flink_fields,flink_visible", "=", "1")
    objSQL.AppendFilter("dataflowstep,flink_unique", "=", "dataflow,df_flink_unique")
    objSQL.AppendFilter("dataflowstep,dfs_type", "=", "5")
    objSQL.AppendFilter("dataflowstep,dfs_section_tableid", "=", objTable.ID)
    objSQL.AppendFilter("flink_fields,flink_tblprime", "=", objTable.ID)
    objSQL.AppendOrderBy("flink_fields,flink_unique")

    rowsData = objDatabase.GetDataRows(objSQL)
    colLinks = New clsFieldLinkDictionary

    For Each objRow As DataRow In rowsData
      objLink = New clsFieldLink(objRow, objDatabase)
      colLinks.Add(objLink, objLink.ExternalID)
    Next


    Return colLinks

  End Function

  ''' <summary>
  ''' Returns the links where objTable is the foreign table, keyed by the name of the foreign field
  ''' they point to; links whose field is not among objTable's fields are left out.
  ''' </summary>
  Public Shared Function GetForeignLinks(ByVal objTable As clsTable, ByVal objDatabase As clsDatabaseBase) As clsFieldLinkDictionary
    '-------------------------------------------------------------------------------------------------------
    Dim colLinks As clsFieldLinkDictionary, objSQL As clsSQL, rowsData As DataRowCollection
    Dim objLink As clsFieldLink, objFields As clsFieldDictionary, objField As clsField

    ' Loaded first so each link's ForeignFieldID can be matched to a field of this table.
    objFields = clsField.GetFields(objTable.ID, objDatabase)

    objSQL = New clsSQL
    objSQL.AppendTables("flink_fields")

    objSQL.AppendFieldList("flink_fields, *")

    ' No join here: only flink_fields columns are selected, with the table ID as parameter p0.
    objSQL.AppendFilter("flink_fields,flink_tblforeign", "=", objTable.ID)

    rowsData = objDatabase.GetDataRows(objSQL)
    colLinks = New clsFieldLinkDictionary

    For Each objRow As DataRow In rowsData
      objLink = New clsFieldLink(objRow, objDatabase)
      objField = objFields.Item(objLink.ForeignFieldID)
      ' A link is kept only when its field ID is found; the field name then becomes its key.
      If objField IsNot Nothing Then
        colLinks.Add(objLink, objField.Name)
        ' Debug.WriteLine is compiled only into debug builds, so this trace is absent in release
        ' builds.
        Debug.WriteLine("Looking for link ID=" & objLink.ID & "  With foriegn field of " & objField.Name & "")
      End If

    Next

    Return colLinks
    '----------------------------------------------------------------------------------------------------------------------------------
  End Function

#End Region

#Region "IDisposable Members"
  ''' <summary>
  ''' Dispose releases nothing; the database object belongs to the caller and is not closed here.
  ''' </summary>
  Public Overridable Sub Dispose() Implements System.IDisposable.Dispose

  End Sub

#End Region
End Class
