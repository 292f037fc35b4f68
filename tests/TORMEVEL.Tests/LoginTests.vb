
' **************************************************************************
'	LoginTests : the login page's button, run on a request of its own with a
'	session, down to the stand-in database and the audit trail it writes.
' **************************************************************************
<Collection("Database")>
Public Class LoginTests

    Private ReadOnly m_objDatabase As clsDatabaseBase
    Private m_objSession As SessionState.IHttpSessionState

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        gobjDatabase = m_objDatabase
    End Sub

    ''' <summary>Clicks the login button with the user name and password; says whether the page redirected.</summary>
    Private Function PostLogin(ByVal objPage As clsFormLogin, ByVal strUserName As String, ByVal strPassword As String) As String
        Dim objOutput As New IO.StringWriter
        Dim objContext As New HttpContext(New HttpRequest("frmLogin.aspx", "http://127.0.0.1/frmLogin.aspx", ""), New HttpResponse(objOutput))
        m_objSession = New SessionState.HttpSessionStateContainer("test", _
         New SessionState.SessionStateItemCollection, New HttpStaticObjectsCollection, 20, True, HttpCookieMode.UseCookies, SessionState.SessionStateMode.InProc, False)
        SessionState.SessionStateUtility.AddHttpSessionStateToContext(objContext, m_objSession)
        HttpContext.Current = objContext
        ' The page answers the request as ProcessRequest would have it do.
        GetType(Page).GetMethod("SetContext", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objPage, New Object() {objContext})
        SetControl(objPage, "txtUserName", New WebControls.TextBox With {.Text = strUserName})
        SetControl(objPage, "txtPassword", New WebControls.TextBox With {.Text = strPassword})
        SetControl(objPage, "lblMessage", New WebControls.Label)
        SetControl(objPage, "trMessage", New HtmlControls.HtmlTableRow With {.Visible = False})
        Try
            GetType(clsFormLogin).GetMethod("btnLogin_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objPage, New Object() {Nothing, EventArgs.Empty})
        Catch ex As Reflection.TargetInvocationException When ex.InnerException.StackTrace.Contains("HttpResponse.Redirect")
            ' Outside a hosted application Mono's Redirect cannot read the web configuration; the
            ' page got as far as sending the user on, which is what the test looks for.
            Return "Redirect"
        Finally
            HttpContext.Current = Nothing
        End Try
        Return "Stayed"
    End Function

    Private Shared Sub SetControl(ByVal objPage As clsFormLogin, ByVal strName As String, ByVal objControl As Object)
        GetType(clsFormLogin).GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(objPage, objControl, Nothing)
    End Sub

    Private Function LastAuditOperation() As DataRow
        Return m_objDatabase.GetDataTableBySQL("SELECT UserName, Operation, UserFullName FROM AuditTrail ORDER BY ID DESC").Rows(0)
    End Function

    <Fact>
    Public Sub WrongPasswordStaysWithAMessageAndRightPasswordGoesOnWithTheProfile()
        ' The wrong password first: Mono's web configuration is not read again after the redirect.
        Dim objPage As New clsFormLogin
        Assert.Equal("Stayed", PostLogin(objPage, "admin", "wrong"))
        Assert.Null(m_objSession(gcsSESSION_PROFILE))
        Dim objMessage As WebControls.Label = CType(GetType(clsFormLogin).GetProperty("lblMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objPage, Nothing), WebControls.Label)
        Assert.NotEqual("", objMessage.Text)
        Assert.Equal("UNSUCCESSFULLOGIN", LastAuditOperation()("Operation"))

        Assert.Equal("Redirect", PostLogin(New clsFormLogin, "admin", "tormevel"))
        Assert.Equal("Administrator", CType(m_objSession(gcsSESSION_PROFILE), clsProfile).Name)
        Dim objAudit As DataRow = LastAuditOperation()
        Assert.Equal("LOGON", objAudit("Operation"))
        Assert.Equal("admin", objAudit("UserName"))
        Assert.Equal("Administrator, System", objAudit("UserFullName"))
    End Sub

End Class
