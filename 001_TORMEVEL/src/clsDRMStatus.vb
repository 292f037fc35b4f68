Imports System.Data.OleDb
Imports System.Web.HttpContext
Imports ISYS.Yosemite.Repository
Imports System.Security.Permissions
Imports Oracle.DataAccess.Client

#Region "Classes"

#Region "clsDRMStatus Class"

''' <summary>
''' Pairs a user with a Boolean in-use flag and a last-activity time; the constructor sets the first
''' two and leaves LastActivity at DateTime's default, DateTime.MinValue, until a caller assigns it.
''' </summary>
Public Class clsDRMStatus
  '----------------------------------------------------------------------------------------------------------------------------------
  Private m_blnInUse As Boolean
  Private m_strUser As String

#Region "Constructors"
  '----------------------------------------------------------------------------------------------------------------------------------
  Public Sub New(ByVal strUser As String, ByVal blnInUse As Boolean)
    '-------------------------------------------------------------------------------------------------------
    Me.User = strUser
    ' Both values go through the property setters, which only store them without any check, so a
    ' Nothing or empty user is kept as given.
    Me.InUse = blnInUse

  End Sub

#End Region

#Region "Properties"

  Public Property InUse() As Boolean
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_blnInUse
    End Get
    Set(ByVal Value As Boolean)

      m_blnInUse = Value

    End Set
  End Property

  ''' <summary>
  ''' Auto-implemented, so it has no backing field declared here, and nothing in this class updates
  ''' it when InUse or User change.
  ''' </summary>
  Public Property LastActivity() As DateTime

  Public Property User() As String
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_strUser
    End Get
    Set(ByVal Value As String)

      m_strUser = Value

    End Set
  End Property
#End Region

End Class

#End Region


#End Region
