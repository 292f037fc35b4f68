' **************************************************************************
'	Stand-in for WSE 2.0 (Microsoft.Web.Services2, not available): the base
'	of a client proxy whose requests carry the security header and the
'	attachments of its RequestSoapContext.
' **************************************************************************
Public Class WebServicesClientProtocol
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    Public ReadOnly Property RequestSoapContext As New SoapContext

    Protected Overrides Function GetWebRequest(ByVal objUri As Uri) As WebRequest
        Return New SecuredWebRequest(MyBase.GetWebRequest(objUri), Me.RequestSoapContext)
    End Function

End Class

''' <summary>
''' A request that keeps the message the proxy writes and, when it is closed, sends it with the
''' context's header through the request it wraps.
''' </summary>
Friend Class SecuredWebRequest
    Inherits WebRequest

    Private ReadOnly m_objRequest As WebRequest
    Private ReadOnly m_objContext As SoapContext

    Public Sub New(ByVal objRequest As WebRequest, ByVal objContext As SoapContext)
        m_objRequest = objRequest
        m_objContext = objContext
    End Sub

    Public Overrides Property Method As String
        Get
            Return m_objRequest.Method
        End Get
        Set(ByVal Value As String)
            m_objRequest.Method = Value
        End Set
    End Property

    Public Overrides Property ContentType As String
        Get
            Return m_objRequest.ContentType
        End Get
        Set(ByVal Value As String)
            m_objRequest.ContentType = Value
        End Set
    End Property

    Public Overrides Property Headers As WebHeaderCollection
        Get
            Return m_objRequest.Headers
        End Get
        Set(ByVal Value As WebHeaderCollection)
            m_objRequest.Headers = Value
        End Set
    End Property

    Public Overrides Property Timeout As Integer
        Get
            Return m_objRequest.Timeout
        End Get
        Set(ByVal Value As Integer)
            m_objRequest.Timeout = Value
        End Set
    End Property

    Public Overrides ReadOnly Property RequestUri As Uri
        Get
            Return m_objRequest.RequestUri
        End Get
    End Property

    Public Overrides Function GetRequestStream() As Stream
        Return New SecuredRequestStream(m_objRequest, m_objContext)
    End Function

    Public Overrides Function GetResponse() As WebResponse
        Return m_objRequest.GetResponse()
    End Function

    Public Overrides Function BeginGetRequestStream(ByVal objCallback As AsyncCallback, ByVal objState As Object) As IAsyncResult
        Dim objSource As New TaskCompletionSource(Of Stream)(objState)
        ' Completes at once, on the calling thread, with the callback invoked before returning,
        ' because the stream is only an in-memory buffer; an HttpWebRequest can complete this call
        ' asynchronously instead.
        objSource.SetResult(GetRequestStream())
        If objCallback IsNot Nothing Then objCallback(objSource.Task)
        Return objSource.Task
    End Function

    Public Overrides Function EndGetRequestStream(ByVal objResult As IAsyncResult) As Stream
        Return CType(objResult, Task(Of Stream)).Result
    End Function

    Public Overrides Function BeginGetResponse(ByVal objCallback As AsyncCallback, ByVal objState As Object) As IAsyncResult
        Return m_objRequest.BeginGetResponse(objCallback, objState)
    End Function

    Public Overrides Function EndGetResponse(ByVal objResult As IAsyncResult) As WebResponse
        Return m_objRequest.EndGetResponse(objResult)
    End Function

    Public Overrides Sub Abort()
        m_objRequest.Abort()
    End Sub

End Class

Friend Class SecuredRequestStream
    Inherits MemoryStream

    Private ReadOnly m_objRequest As WebRequest
    Private ReadOnly m_objContext As SoapContext
    Private m_blnSent As Boolean

    Public Sub New(ByVal objRequest As WebRequest, ByVal objContext As SoapContext)
        m_objRequest = objRequest
        m_objContext = objContext
    End Sub

    Protected Overrides Sub Dispose(ByVal blnDisposing As Boolean)
        If blnDisposing AndAlso Not m_blnSent Then
            m_blnSent = True
            Dim objDocument As New XmlDocument With {.PreserveWhitespace = True}
            objDocument.Load(New MemoryStream(Me.ToArray()))
            SecurityHeader.Write(objDocument, m_objContext)
            Using objStream As Stream = m_objRequest.GetRequestStream(), _
             objWriter As XmlWriter = XmlWriter.Create(objStream, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
                objDocument.Save(objWriter)
            End Using
        End If
        MyBase.Dispose(blnDisposing)
    End Sub

End Class
