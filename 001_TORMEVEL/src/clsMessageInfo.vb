''' <summary>
''' Holds a message for the user, either a plain OK notice or a yes/no question that carries a
''' script for each answer; the constructor used fixes which kind it is, and nothing can change it
''' afterward.
''' </summary>
Public Class clsMessageInfo

    Private m_strMessage As String
    Private m_strYesScript As String
    Private m_strNoScript As String
    Private m_eMessageType As enumMessageType

    Public Sub New(ByVal strMessage As String)
        MyBase.New()

        m_strMessage = strMessage
        ' The one-argument form always makes an OK message and leaves both scripts Nothing.
        m_eMessageType = enumMessageType.OK
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal strYesScript As String, ByVal strNoScript As String)

        MyBase.New()

        m_strMessage = strMessage
        ' Passing scripts makes the message YesNo; the scripts are stored exactly as given.
        m_eMessageType = enumMessageType.YesNo
        m_strYesScript = strYesScript
        m_strNoScript = strNoScript
    End Sub

    Public Enum enumMessageType
        OK = 1
        YesNo = 2
    End Enum

    Public ReadOnly Property Message() As String
        Get
            Return m_strMessage
        End Get
    End Property

    Public ReadOnly Property MessageType() As enumMessageType
        Get
            Return m_eMessageType
        End Get
    End Property

    ''' <summary>
    ''' Nothing for an OK message, as is NoScript.
    ''' </summary>
    Public ReadOnly Property YesScript() As String
        Get
            Return m_strYesScript
        End Get
    End Property

    Public ReadOnly Property NoScript() As String
        Get
            Return m_strNoScript
        End Get
    End Property

End Class
