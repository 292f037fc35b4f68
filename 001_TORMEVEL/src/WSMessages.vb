Imports System.Data
Imports System.Data.OleDb

''' <summary>
''' Holds the message table for a workspace. Every member leaves state unchanged and returns
''' Nothing, False or 0, so callers must cope with those results.
''' </summary>
Public Class WSMessages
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

  Public Sub New(ByVal objDT As Data.DataTable, ByVal objDatabase As clsDatabaseBase)
  End Sub

#End Region

#Region " Class Methods "

  Public Sub Create(ByVal objDT As Data.DataTable, ByVal objDatabase As clsDatabaseBase)
  End Sub

  Public Sub Remove(ByVal userRow As DataRow)
  End Sub

  Public Sub SetStatus(ByVal dtRow As DataRow, ByVal i_Status As Int16, ByVal objDatabase As clsDatabaseBase)
  End Sub

  ''' <summary>
  ''' Always returns Nothing, not an empty array, so check for Nothing before looping.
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

  ''' <summary>
  ''' Always returns False whatever is passed, so False alone does not show a field was rejected.
  ''' </summary>
  Public Function UpdateMainDT(ByVal i_msgKey As Int32, ByVal i_msgType As Int16, ByVal i_msgStatus As Int16, _
        ByVal s_msgTitle As String, ByVal i_msgParent As Int32, ByVal i_msgUser As Int32, ByVal s_msgUserFullName As String, ByVal s_msgText As String, ByVal s_msgRTF() As Byte) As Boolean
    Return False
  End Function

  ''' <summary>
  ''' Always returns Nothing; the passed DataSet is neither filled nor handed back.
  ''' </summary>
  Public Function GetUserMSGs(ByVal s_UserMsgFilter As String, ByVal o_DataSet As DataSet, ByVal sEXTERNALID As String) As DataSet
    Return Nothing
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
  End Sub

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
  End Sub

#End Region

#Region " Class Properties "

  ''' <summary>
  ''' Reads False whatever was assigned; the setter discards the value.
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

  Public ReadOnly Property DataSize() As Integer
    Get
      Return 0
    End Get
  End Property

  ''' <summary>
  ''' Returns Nothing, so check for Nothing before reading rows.
  ''' </summary>
  Public ReadOnly Property theTable() As Data.DataTable
    Get
      Return Nothing
    End Get
  End Property

#End Region

End Class
