
' **************************************************************************
'	PageRequest : runs one handler of a page on a request of its own with a
'	session, as ProcessRequest would have the page answer it.
' **************************************************************************
Public Module PageRequest

    ''' <summary>What the page of the last request wrote.</summary>
    Public Output As IO.StringWriter

    Private Const m_cFLAGS As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Gives the page a request for strPage (with its query) and a session (an empty one unless one is given), and returns the session. The
    ''' process is first made the web application at 001_TORMEVEL/src, as its host would, so that
    ''' the page reads the application's web configuration.
    ''' </summary>
    Public Function Open(ByVal objPage As Page, ByVal strPage As String, Optional ByVal strQuery As String = "", Optional ByVal objSession As SessionState.IHttpSessionState = Nothing, _
     Optional ByVal objPosted As PostedRequest = Nothing) As SessionState.IHttpSessionState
        UseWebApplication()
        Output = New IO.StringWriter
        Dim objContext As HttpContext = If(objPosted Is Nothing, New HttpContext(New HttpRequest(strPage, "http://127.0.0.1/" & strPage, strQuery), New HttpResponse(Output)), New HttpContext(objPosted))
        If objSession Is Nothing Then objSession = NewSession()
        SessionState.SessionStateUtility.AddHttpSessionStateToContext(objContext, objSession)
        HttpContext.Current = objContext
        GetType(Page).GetMethod("SetContext", m_cFLAGS).Invoke(objPage, New Object() {objContext})
        Return objSession
    End Function

    ''' <summary>Makes the process the web application at 001_TORMEVEL/src, as its host would.</summary>
    Public Sub UseWebApplication()
        If AppDomain.CurrentDomain.GetData(".appVPath") IsNot Nothing Then Exit Sub
        Dim strRoot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(strRoot, "001_TORMEVEL", "src", "web.config"))
            strRoot = IO.Path.GetDirectoryName(strRoot.TrimEnd("/"c))
        Loop
        AppDomain.CurrentDomain.SetData(".appPath", IO.Path.Combine(strRoot, "001_TORMEVEL", "src") & "/")
        AppDomain.CurrentDomain.SetData(".appVPath", "/")
        ' Mono's key for a hosted application: its configuration is the folder's web.config. What
        ' was read before (by a page made before its request) is read again.
        AppDomain.CurrentDomain.SetData(".:!MonoAspNetHostedApp!:.", "yes")
        For Each strCache As String In New String() {"configurations", "configPaths", "sectionCache"}
            Dim objCache As Object = GetType(System.Web.Configuration.WebConfigurationManager).GetField(strCache, Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
            objCache.GetType().GetMethod("Clear").Invoke(objCache, Nothing)
        Next
    End Sub

    Public Function NewSession() As SessionState.IHttpSessionState
        Return New SessionState.HttpSessionStateContainer("test", _
         New SessionState.SessionStateItemCollection, New HttpStaticObjectsCollection, 20, True, HttpCookieMode.UseCookies, SessionState.SessionStateMode.InProc, False)
    End Function

    ''' <summary>Puts a control where the markup would have put it.</summary>
    Public Sub SetControl(ByVal objPage As Page, ByVal strName As String, ByVal objControl As Object)
        objPage.GetType().GetProperty(strName, m_cFLAGS).SetValue(objPage, objControl, Nothing)
    End Sub

    Public Function GetControl(ByVal objPage As Page, ByVal strName As String) As Object
        Return objPage.GetType().GetProperty(strName, m_cFLAGS).GetValue(objPage, Nothing)
    End Function

    ''' <summary>Runs the page's method; returns where it sent the user, or "" when the page stayed.</summary>
    Public Function Run(ByVal objPage As Page, ByVal strMethod As String, ByVal ParamArray arrArguments() As Object) As String
        objPage.GetType().GetMethod(strMethod, m_cFLAGS Or Reflection.BindingFlags.Public).Invoke(objPage, arrArguments)
        If objPage.Response.StatusCode <> 302 Then Return ""
        Return objPage.Response.RedirectLocation
    End Function

End Module

' **************************************************************************
'	PostedRequest : one HTTP request with its headers and body, as ASP.NET
'	reads it from its host, and the answer it writes.
' **************************************************************************
Public Class PostedRequest
    Inherits Hosting.SimpleWorkerRequest

    Private ReadOnly m_strMethod As String
    Private ReadOnly m_colHeaders As Specialized.NameValueCollection
    Private ReadOnly m_arrBody() As Byte
    Public ReadOnly Output As New IO.MemoryStream
    Public StatusCode As Integer = 200
    Public ContentType As String

    Public Sub New(ByVal strPath As String, ByVal strQuery As String, ByVal strMethod As String, ByVal colHeaders As Specialized.NameValueCollection, ByVal arrBody() As Byte)
        MyBase.New(strPath.TrimStart("/"c), strQuery.TrimStart("?"c), IO.TextWriter.Null)
        m_strMethod = strMethod
        m_colHeaders = colHeaders
        m_arrBody = arrBody
    End Sub

    ''' <summary>A form posted with one file in the field strField (multipart/form-data).</summary>
    Public Shared Function WithFile(ByVal strPath As String, ByVal strField As String, ByVal strFileName As String, ByVal strContent As String) As PostedRequest
        Dim strBoundary As String = "----" & Guid.NewGuid.ToString("N")
        Dim strBody As String = "--" & strBoundary & vbCrLf & "Content-Disposition: form-data; name=""" & strField & """; filename=""" & strFileName & """" & vbCrLf & _
         "Content-Type: text/plain" & vbCrLf & vbCrLf & strContent & vbCrLf & "--" & strBoundary & "--" & vbCrLf
        Dim arrBody() As Byte = Text.Encoding.UTF8.GetBytes(strBody)
        Return New PostedRequest(strPath, "", "POST", New Specialized.NameValueCollection From {{"Content-Type", "multipart/form-data; boundary=" & strBoundary}, _
         {"Content-Length", arrBody.Length.ToString}}, arrBody)
    End Function

    Public Overrides Function GetHttpVerbName() As String
        Return m_strMethod
    End Function

    Public Overrides Function GetKnownRequestHeader(ByVal intIndex As Integer) As String
        Return m_colHeaders(GetKnownRequestHeaderName(intIndex))
    End Function

    Public Overrides Function GetUnknownRequestHeader(ByVal strName As String) As String
        Return m_colHeaders(strName)
    End Function

    Public Overrides Function GetUnknownRequestHeaders() As String()()
        Return m_colHeaders.AllKeys.Where(Function(strName) GetKnownRequestHeaderIndex(strName) < 0).Select(Function(strName) New String() {strName, m_colHeaders(strName)}).ToArray()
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
