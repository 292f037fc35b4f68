''' <summary>
''' Holds a lock's profile ID and external ID, a start date and a session ID. Only StartDate can
''' change after construction. The parameterless constructor leaves the ID at 0, the strings at
''' Nothing and StartDate at Date's default value.
''' </summary>
Public Class clsRecordLock
    Public Sub New()

    End Sub
    Public Sub New(ByVal intProfileID As Integer, ByVal strProfileExternalID As String, ByVal dtStart As Date, _
                ByVal strSessionID As String)
        m_intProfileID = intProfileID
        m_strProfileExternalID = strProfileExternalID
        StartDate = dtStart
        m_strSessionID = strSessionID
    End Sub
    Private m_intProfileID As Integer
    Public ReadOnly Property ProfileID() As Integer
        Get
            Return m_intProfileID
        End Get
    End Property
    Private m_strProfileExternalID As String
    Public ReadOnly Property ProfileExternalID() As String
        Get
            Return m_strProfileExternalID
        End Get
    End Property
    Public Property [StartDate]() As Date
    Private m_strSessionID As String
    Public ReadOnly Property [SessionID]() As String
        Get
            Return m_strSessionID
        End Get
    End Property

End Class
