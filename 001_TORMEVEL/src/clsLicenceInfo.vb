Option Explicit On

''' <summary>
''' The licence of one product kept in application state: its seats in use.
''' </summary>
Public Class clsLicenceInfo

    Private ReadOnly m_colLicences As New clsLicenceDictionary

    ''' <summary>The seats in use, by the session ID that holds each.</summary>
    Friend ReadOnly Property Licences() As clsLicenceDictionary
        Get
            Return m_colLicences
        End Get
    End Property

    ''' <summary>The document counters of the licence (RecCapture), as the licence reader read them.</summary>
    Friend Property CounterXML() As String

End Class
