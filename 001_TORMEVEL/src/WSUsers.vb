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
    Create(objDatabase)
  End Sub

#End Region

#Region " Class Methods "

  ''' <summary>The users table, keyed by user, with a row for each profile of the database.</summary>
  Public Sub Create(ByVal objDatabase As clsDatabaseBase)
    m_dt = New DataTable("Users")
    m_dt.Columns.Add(col_userKey, GetType(Int32))
    m_dt.Columns.Add(col_userStatus, GetType(Int16))
    m_dt.Columns.Add(col_userFirstName, GetType(String))
    m_dt.Columns.Add(col_userLastName, GetType(String))
    m_dt.Columns.Add(col_userName, GetType(String))
    m_dt.Columns.Add(col_userDepartmentID, GetType(Int32))
    m_dt.Columns.Add(col_userDepartmentName, GetType(String))
    m_dt.Columns.Add(col_userSecurityID, GetType(Int32))
    m_dt.Columns.Add(col_userLastCheckInDateTime, GetType(DateTime))
    m_dt.PrimaryKey = New DataColumn() {m_dt.Columns(col_userKey)}
    For Each objDR As DataRow In objDatabase.GetList(objDatabase.SystemTable.cUSERPROFILE, "", 0).Rows
      AddRow(CInt(objDR("ID")), 0, strConvToStr(objDR("FirstName")), strConvToStr(objDR("LastName")), strConvToStr(objDR("UserName")), 0, "", intConvToInt(objDR("SecurityID")))
    Next
    m_IsInitialized = True
  End Sub

  ''' <summary>
  ''' Adds a row for the profile to objDT (the users table when objDT is Nothing) and returns it.
  ''' </summary>
  Public Function AddUser(ByVal objUserProfile As clsProfile, ByVal objDT As Data.DataTable, ByVal sUserName As String) As DataRow
    Dim objUserRow As DataRow
    Dim objTable As DataTable = If(objDT, m_dt)

    objUserRow = objTable.NewRow()
    objUserRow(col_userKey) = objUserProfile.ID
    objUserRow(col_userStatus) = 0
    objUserRow(col_userFirstName) = objUserProfile.UserInfo("FirstName")
    objUserRow(col_userLastName) = objUserProfile.UserInfo("LastName")
    objUserRow(col_userName) = sUserName
    objUserRow(col_userSecurityID) = objUserProfile.SecurityID
    objTable.Rows.Add(objUserRow)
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
    m_dt.Rows.Add(i_userKey, i_userStatus, s_userFirstName, s_userLastName, s_userName, i_userDepartmentID, s_userDepartmentName, i_userSecurityID)
  End Sub

  ''' <summary>Removes the user of the row (a row of this table or another with the same key).</summary>
  Public Sub Remove(ByVal userRow As DataRow)
    Dim objRow As DataRow = m_dt.Rows.Find(userRow(col_userKey))
    If objRow IsNot Nothing Then m_dt.Rows.Remove(objRow)
  End Sub

  ''' <summary>Sets the row's status, here and in the users table.</summary>
  Public Sub SetStatus(ByVal dtRow As DataRow, ByVal i_Status As Int16, ByVal objDatabase As clsDatabaseBase)
    dtRow(col_userStatus) = i_Status
    UpdateMainDT(dtRow, col_userStatus)
  End Sub

  ' SetLastCheckIn     ~
  'Purpose: Set the last check-in time of a user
  Public Sub SetLastCheckIn(ByVal dtRow As DataRow, ByVal dtLastCheckIn As DateTime)
    ' The row of m_dt with dtRow's user key is written; dtRow is only read for its key.
    m_dt.Rows.Find(dtRow.Item(WSUsers.col_userKey)).Item(WSUsers.col_userLastCheckInDateTime) = dtLastCheckIn
  End Sub

  ''' <summary>
  ''' The users the filter (a DataTable expression) selects; an empty array when none.
  ''' </summary>
  Public Function Find(ByVal sFilter As String) As DataRow()
    Return m_dt.Select(sFilter)
  End Function

  ''' <summary>All users in the order sSort (a DataTable sort expression) gives.</summary>
  Public Function Sort(ByVal sSort As String) As DataRow()
    Return m_dt.Select("", sSort)
  End Function

  ''' <summary>Copies the field of the row into the users table's row of the same user; False when there is none.</summary>
  Public Function UpdateMainDT(ByVal oDataRow As DataRow, ByVal sFieldName As String) As Boolean
    Dim objRow As DataRow = m_dt.Rows.Find(oDataRow(col_userKey))
    If objRow Is Nothing Then Return False
    objRow(sFieldName) = oDataRow(sFieldName)
    Return True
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
  ''' True once the users table is made.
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

  ''' <summary>
  ''' The number of users.
  ''' </summary>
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
