Imports System.Data
Imports System.Data.OleDb

Partial Public Class WSUsers
  Implements IDisposable

  '--------------------------------------------------------------------------~
  'Class variables
  '--------------------------------------------------------------------------~
  Private m_dt As DataTable
  Private m_IsInitialized As Boolean
  Private m_IsRunning As Boolean
  Private m_iColumnNumber As Integer
  Private m_iRowNumber As Integer

#Region " Constructors "

  Public Sub New(ByVal objDatabase As clsDatabaseBase)
  End Sub

#End Region

#Region " Class Methods "

  Public Sub Create(ByVal objDatabase As clsDatabaseBase)
  End Sub

  ''' <summary>
  ''' Always returns Nothing; no row is added to objDT or the user table.
  ''' </summary>
  Public Function AddUser(ByVal objUserProfile As clsProfile, ByVal objDT As Data.DataTable, ByVal sUserName As String) As DataRow
    Dim objUserRow As DataRow

    objUserRow = Nothing
    Return objUserRow
  End Function

  Public Sub AddRow(ByVal i_userKey As Int32, _
                    ByVal i_userStatus As Int16, _
                    ByVal s_userFirstName As String, _
                    ByVal s_userLastName As String, _
                    ByVal s_userName As String, _
                    ByVal i_userDepartmentID As Int32, _
                    ByVal s_userDepartmentName As String, _
                    ByVal i_userSecurityID As Int32)
  End Sub

  Public Sub Remove(ByVal userRow As DataRow)
  End Sub

  Public Sub SetStatus(ByVal dtRow As DataRow, ByVal i_Status As Int16, ByVal objDatabase As clsDatabaseBase)
  End Sub

  ' SetLastCheckIn     ~
  'Purpose: Set the last check-in time of a user
  Public Sub SetLastCheckIn(ByVal dtRow As DataRow, ByVal dtLastCheckIn As DateTime)
    ' The user key is converted to Integer and used as a row position in m_dt, so it must equal
    ' that row's index: a key of 3 writes the fourth row. dtRow is only read for its key. A key
    ' at or past Rows.Count throws IndexOutOfRangeException, and a Nothing dtRow throws
    ' NullReferenceException before anything is written.
    m_dt.Rows(dtRow.Item(WSUsers.col_userKey)).Item(WSUsers.col_userLastCheckInDateTime) = dtLastCheckIn
  End Sub

  ''' <summary>
  ''' Always returns Nothing rather than an empty array.
  ''' </summary>
  Public Function Find(ByVal sFilter As String) As DataRow()
    Return Nothing
  End Function

  Public Function Sort(ByVal sSort As String) As DataRow()
    Return Nothing
  End Function

  Public Function UpdateMainDT(ByVal oDataRow As DataRow, ByVal sFieldName As String) As Boolean
    Return False
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
  End Sub

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
  End Sub

#End Region


#Region " Class Properties "

  ''' <summary>
  ''' Reads False whatever is assigned; the setter discards the value.
  ''' </summary>
  Public Property IsInitialized() As Boolean
    Get
      Return False
    End Get
    Set(ByVal Value As Boolean)
    End Set
  End Property

  Public Property IsRunning() As Boolean
    Get
      Return False
    End Get
    Set(ByVal Value As Boolean)
    End Set
  End Property

  ''' <summary>
  ''' Always 0, so it cannot tell an empty table from a filled one.
  ''' </summary>
  Public ReadOnly Property DataSize() As Integer
    Get
      Return 0
    End Get
  End Property

  Public ReadOnly Property theTable() As Data.DataTable
    Get
      Return Nothing
    End Get
  End Property

#End Region
End Class
