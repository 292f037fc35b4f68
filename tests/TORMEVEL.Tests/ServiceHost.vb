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
            Try
                Answer(objListenerContext)
            Catch ex As Exception
                objListenerContext.Response.StatusCode = 500
                objListenerContext.Response.Close()
            End Try
        Loop
    End Sub

    ''' <summary>The session of the host's one client, as a client that keeps its session cookie has.</summary>
    Private ReadOnly m_objSession As SessionState.IHttpSessionState = PageRequest.NewSession()

    ''' <summary>The body and SOAP action of the last request answered.</summary>
    Private m_arrLastBody() As Byte
    Private m_strLastAction As String

    Private Sub Answer(ByVal objListenerContext As Net.HttpListenerContext)
        Dim objBody As New IO.MemoryStream
        objListenerContext.Request.InputStream.CopyTo(objBody)
        m_arrLastBody = objBody.ToArray()
        m_strLastAction = objListenerContext.Request.Headers("SOAPAction")
        Dim objWorker As New PostedRequest(objListenerContext.Request.Url.AbsolutePath, objListenerContext.Request.Url.Query, objListenerContext.Request.HttpMethod, _
         objListenerContext.Request.Headers, objBody.ToArray())
        Dim objContext As New HttpContext(objWorker)
        SessionState.SessionStateUtility.AddHttpSessionStateToContext(objContext, m_objSession)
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

    ''' <summary>A client of the service at strPath, signed by the seeded admin, that names itself strClient.</summary>
    Public Function AdminClient(Of T As {Microsoft.Web.Services2.WebServicesClientProtocol, New})(ByVal strPath As String, ByVal strClient As String) As T
        Dim objClient As New T With {.Url = Url & strPath}
        Dim objToken As New Microsoft.Web.Services2.Security.Tokens.UsernameToken("admin", "tormevel")
        objClient.RequestSoapContext.Security.Tokens.Add(objToken)
        objClient.RequestSoapContext.Security.Elements.Add(New Microsoft.Web.Services2.Security.MessageSignature(objToken))
        objClient.RequestSoapContext.Attachments.Add(New Microsoft.Web.Services2.Attachments.Attachment("text/plain", New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(strClient))))
        Return objClient
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objListener.Close()
    End Sub


End Class
