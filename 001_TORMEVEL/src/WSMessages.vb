Imports System.Data
Imports System.Data.OleDb

''' <summary>
''' Holds the message table for a workspace: a row per message, keyed by its message key.
''' </summary>
Public Class WSMessages
  Implements IDisposable

  Public Const col_msgKey As String = "msgKey"
  Public Const col_msgType As String = "msgType"
  Public Const col_msgStatus As String = "msgStatus"
  Public Const col_msgTitle As String = "msgTitle"
  Public Const col_msgParent As String = "msgParent"
  Public Const col_msgUser As String = "msgUser"
  Public Const col_msgUserFullName As String = "msgUserFullName"
  Public Const col_msgText As String = "msgText"
  Public Const col_msgRTF As String = "msgRTF"

  '--------------------------------------------------------------------------~
  'Class variables
  '--------------------------------------------------------------------------~
  Private m_dt As DataTable
  Private m_IsInitialized As Boolean
  Private m_IsRunning As Boolean
  Private m_iColumnNumber As Integer
  Private m_iRowNumber As Integer

#Region " Constructors "

  Public Sub New(ByVal objDT As Data.DataTable, ByVal objDatabase As clsDatabaseBase)
    Create(objDT, objDatabase)
  End Sub

#End Region

#Region " Class Methods "

  ''' <summary>The messages of objDT (a new, empty message table when it is Nothing), keyed by message key.</summary>
  Public Sub Create(ByVal objDT As Data.DataTable, ByVal objDatabase As clsDatabaseBase)
    m_dt = objDT
    If m_dt Is Nothing Then
      m_dt = New DataTable("Messages")
      m_dt.Columns.Add(col_msgKey, GetType(Int32))
      m_dt.Columns.Add(col_msgType, GetType(Int16))
      m_dt.Columns.Add(col_msgStatus, GetType(Int16))
      m_dt.Columns.Add(col_msgTitle, GetType(String))
      m_dt.Columns.Add(col_msgParent, GetType(Int32))
      m_dt.Columns.Add(col_msgUser, GetType(Int32))
      m_dt.Columns.Add(col_msgUserFullName, GetType(String))
      m_dt.Columns.Add(col_msgText, GetType(String))
      m_dt.Columns.Add(col_msgRTF, GetType(Byte()))
    End If
    m_dt.PrimaryKey = New DataColumn() {m_dt.Columns(col_msgKey)}
    m_IsInitialized = True
  End Sub

  Public Sub Remove(ByVal userRow As DataRow)
    Dim objRow As DataRow = m_dt.Rows.Find(userRow(col_msgKey))
    If objRow IsNot Nothing Then m_dt.Rows.Remove(objRow)
  End Sub

  ''' <summary>Sets the message's status, in the row and in the message table.</summary>
  Public Sub SetStatus(ByVal dtRow As DataRow, ByVal i_Status As Int16, ByVal objDatabase As clsDatabaseBase)
    dtRow(col_msgStatus) = i_Status
    UpdateMainDT(dtRow, col_msgStatus)
  End Sub

  ''' <summary>
  ''' The messages the filter (a DataTable expression) selects; an empty array when none.
  ''' </summary>
  Public Function Find(ByVal sFilter As String) As DataRow()
    Return m_dt.Select(sFilter)
  End Function

  Public Function Sort(ByVal sSort As String) As DataRow()
    Return m_dt.Select("", sSort)
  End Function

  ''' <summary>Copies the field of the row into the message table's row of the same message; False when there is none.</summary>
  Public Function UpdateMainDT(ByVal oDataRow As DataRow, ByVal sFieldName As String) As Boolean
    Dim objRow As DataRow = m_dt.Rows.Find(oDataRow(col_msgKey))
    If objRow Is Nothing Then Return False
    objRow(sFieldName) = oDataRow(sFieldName)
    Return True
  End Function

  ''' <summary>
  ''' Writes the message with the key, adding it when the table has none; True once written.
  ''' </summary>
  Public Function UpdateMainDT(ByVal i_msgKey As Int32, ByVal i_msgType As Int16, ByVal i_msgStatus As Int16, _
        ByVal s_msgTitle As String, ByVal i_msgParent As Int32, ByVal i_msgUser As Int32, ByVal s_msgUserFullName As String, ByVal s_msgText As String, ByVal s_msgRTF() As Byte) As Boolean
    Dim objRow As DataRow = m_dt.Rows.Find(i_msgKey)
    If objRow Is Nothing Then
      objRow = m_dt.NewRow()
      objRow(col_msgKey) = i_msgKey
      m_dt.Rows.Add(objRow)
    End If
    objRow(col_msgType) = i_msgType
    objRow(col_msgStatus) = i_msgStatus
    objRow(col_msgTitle) = s_msgTitle
    objRow(col_msgParent) = i_msgParent
    objRow(col_msgUser) = i_msgUser
    objRow(col_msgUserFullName) = s_msgUserFullName
    objRow(col_msgText) = s_msgText
    objRow(col_msgRTF) = If(s_msgRTF Is Nothing, CObj(DBNull.Value), s_msgRTF)
    Return True
  End Function

  ''' <summary>
  ''' The messages the filter selects, as a table named sEXTERNALID of o_DataSet (a new DataSet
  ''' when it is Nothing), which is returned.
  ''' </summary>
  Public Function GetUserMSGs(ByVal s_UserMsgFilter As String, ByVal o_DataSet As DataSet, ByVal sEXTERNALID As String) As DataSet
    Dim objMessages As DataTable = m_dt.Clone()
    objMessages.TableName = sEXTERNALID
    For Each objRow As DataRow In m_dt.Select(s_UserMsgFilter)
      objMessages.ImportRow(objRow)
    Next
    If o_DataSet Is Nothing Then o_DataSet = New DataSet
    If o_DataSet.Tables.Contains(sEXTERNALID) Then o_DataSet.Tables.Remove(sEXTERNALID)
    o_DataSet.Tables.Add(objMessages)
    Return o_DataSet
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso m_dt IsNot Nothing Then m_dt.Dispose()
    m_dt = Nothing
    m_IsInitialized = False
  End Sub

#End Region

#Region " Class Properties "

  ''' <summary>
  ''' True once the message table is made.
  ''' </summary>
  Public Property IsInitialized() As Boolean
    Get
      Return m_IsInitialized
    End Get
    Set(ByVal Value As Boolean)
      m_IsInitialized = Value
    End Set
  End Property

  Public Property IsRunning() As Boolean
    Get
      Return m_IsRunning
    End Get
    Set(ByVal Value As Boolean)
      m_IsRunning = Value
    End Set
  End Property

  Public ReadOnly Property DataSize() As Integer
    Get
      Return m_dt.Rows.Count
    End Get
  End Property

  Public ReadOnly Property theTable() As Data.DataTable
    Get
      Return m_dt
    End Get
  End Property

#End Region

End Class
