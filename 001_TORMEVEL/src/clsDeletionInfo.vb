Imports System.Data.OleDb
Imports System.Security.Permissions
Imports System.Data.SqlClient
Imports Oracle.DataAccess.Client

#Region "SearchCriteria Classes"

''' <summary>
''' Carries a level, a table name and a set of IDs; GetIds flattens the IDs into one comma-ended
''' string.
''' </summary>
Public Class clsDeletionInfo

#Region "Declarations"

  Private m_intLevel As Integer
  Private m_colIDs As Hashtable
  Private m_strTable As String
#End Region

#Region "Constructors"
  Sub New()
    ' Starting with an empty table lets GetIds return "" instead of failing when no IDs were
    ' added.
    m_colIDs = New Hashtable
  End Sub

  Sub New(ByVal intLevel As Integer, ByVal colIDs As Hashtable, _
              ByVal strTable As String)
    Me.Level = intLevel
    ' The caller's Hashtable is kept by reference, not copied, so later changes to it show in IDs
    ' and GetIds.
    m_colIDs = colIDs
    m_strTable = strTable
  End Sub
#End Region

#Region "Properties"
  '-------------------------------------------------------------------------------------------------------
  Public Property Level() As Integer
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_intLevel
    End Get
    Set(ByVal Value As Integer)
      m_intLevel = Value
    End Set
  End Property
  '-------------------------------------------------------------------------------------------------------
  Public ReadOnly Property [IDs]() As Hashtable
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_colIDs
    End Get
  End Property
  '-------------------------------------------------------------------------------------------------------
  Public ReadOnly Property [Table]() As String
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_strTable
    End Get
  End Property
#End Region

#Region "Methods"
  ''' <summary>
  ''' Only the values are used, each followed by a comma, in the Hashtable's enumeration order
  ''' rather than insertion order; values 4, 7 and 9 give "4,7,9," in some order, with a trailing
  ''' comma.
  ''' </summary>
  Public Function GetIds() As String
    Dim strNewIds As String = ""
    Dim objEnum As IDictionaryEnumerator = m_colIDs.GetEnumerator
    While objEnum.MoveNext()
      strNewIds &= objEnum.Value & ","
    End While

    Return strNewIds
  End Function
#End Region

End Class


#End Region
