' Holds, read-only, a parent record's table name, ID, external ID, foreign field ID and security
' ID. All five are set once by the only constructor and cannot change afterwards.
Option Strict On
Option Explicit On
Public Class clsParentObject

    ''' <summary>
    ''' The argument order (table, foreign field ID, ID, external ID, security ID) differs from the
    ''' property order, so callers must pass them in this order.
    ''' </summary>
    Public Sub New(ByVal strTable As String, ByVal intForeignFieldID As Integer, ByVal intID As Integer, ByVal strExternalID As String, ByVal intSecurityID As Integer)
        m_strTable = strTable
        m_intID = intID
        m_intSecurityID = intSecurityID
        m_strExternalID = strExternalID
        m_intForeignFieldID = intForeignFieldID
    End Sub

    Private m_strTable As String
    Public ReadOnly Property Table() As String
        Get
            Return m_strTable
        End Get
    End Property
    Private m_intID As Integer
    Public ReadOnly Property ID() As Integer
        Get
            Return m_intID
        End Get
    End Property
    Private m_strExternalID As String
    Public ReadOnly Property ExternalID() As String
        Get
            Return m_strExternalID
        End Get
    End Property
    Private m_intForeignFieldID As Integer
    Public ReadOnly Property ForeignFieldID() As Integer
        Get
            Return m_intForeignFieldID
        End Get
    End Property
    Private m_intSecurityID As Integer
    Public ReadOnly Property SecurityID() As Integer
        Get
            Return m_intSecurityID
        End Get
    End Property
End Class
