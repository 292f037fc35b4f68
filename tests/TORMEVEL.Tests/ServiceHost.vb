Imports System.Web.Services.Protocols

' **************************************************************************
'	ServiceHost : answers HTTP requests for TORMEVEL's web services on a free
'	loopback port, in this process, through ASP.NET's own web service
'	handler and the web application's configuration (so the WSE stand-in's
'	SOAP extension checks each request), as the web host would.
' **************************************************************************
Public Class ServiceHost
    Implements IDisposable

    Public ReadOnly Url As String
    Private ReadOnly m_objListener As New Net.HttpListener
    Private ReadOnly m_colServices As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Each service is reached at /ClassName.asmx.</summary>
    Public Sub New(ByVal ParamArray arrServices() As Type)
        PageRequest.UseWebApplication()
        ' The web services' configuration is read through the request, as in a web host.
        AppDomain.CurrentDomain.SetData(".appDomain", "*")
        For Each objType As Type In arrServices
            m_colServices("/" & objType.Name & ".asmx") = objType
        Next
        Dim objPort As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objPort.Start()
        Url = "http://127.0.0.1:" & CType(objPort.LocalEndpoint, Net.IPEndPoint).Port.ToString & "/"
        objPort.Stop()
        m_objListener.Prefixes.Add(Url)
        m_objListener.Start()
        Dim objThread As New Threading.Thread(AddressOf Listen)
        objThread.IsBackground = True
        objThread.Start()
    End Sub

    Private Sub Listen()
        Do While m_objListener.IsListening
            Dim objListenerContext As Net.HttpListenerContext
            Try
                objListenerContext = m_objListener.GetContext()
            Catch ex As Net.HttpListenerException
                Exit Do
            End Try
            Answer(objListenerContext)
        Loop
    End Sub

    ''' <summary>The body and SOAP action of the last request answered.</summary>
    Private m_arrLastBody() As Byte
    Private m_strLastAction As String

    Private Sub Answer(ByVal objListenerContext As Net.HttpListenerContext)
        Dim objBody As New IO.MemoryStream
        objListenerContext.Request.InputStream.CopyTo(objBody)
        m_arrLastBody = objBody.ToArray()
        m_strLastAction = objListenerContext.Request.Headers("SOAPAction")
        Dim objWorker As New SoapWorkerRequest(objListenerContext.Request, objBody.ToArray())
        Dim objContext As New HttpContext(objWorker)
        SessionState.SessionStateUtility.AddHttpSessionStateToContext(objContext, PageRequest.NewSession())
        HttpContext.Current = objContext
        Try
            Dim objHandler As IHttpHandler = CType(GetType(WebServiceHandlerFactory).GetMethod("CoreGetHandler", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke( _
             New WebServiceHandlerFactory, New Object() {m_colServices(objListenerContext.Request.Url.AbsolutePath), objContext, objContext.Request, objContext.Response}), IHttpHandler)
            objHandler.ProcessRequest(objContext)
            objContext.Response.Flush()
        Finally
            HttpContext.Current = Nothing
        End Try
        With objListenerContext.Response
            .StatusCode = objWorker.StatusCode
            .ContentType = objWorker.ContentType
            .OutputStream.Write(objWorker.Output.ToArray(), 0, CInt(objWorker.Output.Length))
            .Close()
        End With
    End Sub

    ''' <summary>Sends the last request to strPath again, as it was; returns the answer's text.</summary>
    Public Function Resend(ByVal strPath As String) As String
        Dim objRequest As Net.WebRequest = Net.WebRequest.Create(Url & strPath)
        objRequest.Method = "POST"
        objRequest.ContentType = "text/xml; charset=utf-8"
        objRequest.Headers("SOAPAction") = m_strLastAction
        Using objStream As IO.Stream = objRequest.GetRequestStream()
            objStream.Write(m_arrLastBody, 0, m_arrLastBody.Length)
        End Using
        Dim objResponse As Net.WebResponse
        Try
            objResponse = objRequest.GetResponse()
        Catch ex As Net.WebException
            objResponse = ex.Response
        End Try
        Using objReader As New IO.StreamReader(objResponse.GetResponseStream())
            Return objReader.ReadToEnd()
        End Using
    End Function

    ''' <summary>Changes a setting of the web application's configuration for the requests that follow, as an edit of its web.config would.</summary>
    Public Sub SetAppSetting(ByVal strKey As String, ByVal strValue As String)
        For Each strPath As String In m_colServices.Keys
            HttpContext.Current = New HttpContext(New Hosting.SimpleWorkerRequest(strPath.TrimStart("/"c), "", IO.TextWriter.Null))
            Try
                Dim colSettings As Specialized.NameValueCollection = ConfigurationManager.AppSettings
                GetType(Specialized.NameObjectCollectionBase).GetProperty("IsReadOnly", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(colSettings, False, Nothing)
                colSettings(strKey) = strValue
            Finally
                HttpContext.Current = Nothing
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objListener.Close()
    End Sub

    ''' <summary>One HTTP request as ASP.NET reads it, and the answer it writes.</summary>
    Private Class SoapWorkerRequest
        Inherits Hosting.SimpleWorkerRequest

        Private ReadOnly m_objRequest As Net.HttpListenerRequest
        Private ReadOnly m_arrBody() As Byte
        Public ReadOnly Output As New IO.MemoryStream
        Public StatusCode As Integer = 200
        Public ContentType As String

        Public Sub New(ByVal objRequest As Net.HttpListenerRequest, ByVal arrBody() As Byte)
            MyBase.New(objRequest.Url.AbsolutePath.TrimStart("/"c), objRequest.Url.Query.TrimStart("?"c), IO.TextWriter.Null)
            m_objRequest = objRequest
            m_arrBody = arrBody
        End Sub

        Public Overrides Function GetHttpVerbName() As String
            Return m_objRequest.HttpMethod
        End Function

        Public Overrides Function GetKnownRequestHeader(ByVal intIndex As Integer) As String
            Return m_objRequest.Headers(GetKnownRequestHeaderName(intIndex))
        End Function

        Public Overrides Function GetUnknownRequestHeader(ByVal strName As String) As String
            Return m_objRequest.Headers(strName)
        End Function

        Public Overrides Function GetUnknownRequestHeaders() As String()()
            Return m_objRequest.Headers.AllKeys.Where(Function(strName) GetKnownRequestHeaderIndex(strName) < 0).Select(Function(strName) New String() {strName, m_objRequest.Headers(strName)}).ToArray()
        End Function

        Public Overrides Function GetPreloadedEntityBody() As Byte()
            Return m_arrBody
        End Function

        Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
            Return True
        End Function

        Public Overrides Sub SendStatus(ByVal intStatusCode As Integer, ByVal strDescription As String)
            StatusCode = intStatusCode
        End Sub

        Public Overrides Sub SendKnownResponseHeader(ByVal intIndex As Integer, ByVal strValue As String)
            If intIndex = HeaderContentType Then ContentType = strValue
        End Sub

        Public Overrides Sub SendResponseFromMemory(ByVal arrData() As Byte, ByVal intLength As Integer)
            Output.Write(arrData, 0, intLength)
        End Sub

    End Class

End Class
