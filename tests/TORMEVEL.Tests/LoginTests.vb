
' **************************************************************************
'	LoginTests : the login page's button, run on a request of its own with a
'	session, down to the stand-in database and the audit trail it writes.
' **************************************************************************
<Collection("Database")>
Public Class LoginTests

    ''' <summary>
    ''' Each constructor builds its own database object from the fixture's connection string, so
    ''' every test in this class gets a fresh instance.
    ''' </summary>
    Private ReadOnly m_objDatabase As clsDatabaseBase
    Private m_objSession As SessionState.IHttpSessionState

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        ' The global is pointed at the same connection, so the page code under test and this
        ' class's audit queries see one database.
        gobjDatabase = m_objDatabase
    End Sub

    ''' <summary>Clicks the login button with the user name and password; says whether the page redirected.</summary>
    Private Function PostLogin(ByVal objPage As clsFormLogin, ByVal strUserName As String, ByVal strPassword As String) As String
        ' The session is kept so the test can read the profile the handler stored after the
        ' request ends.
        m_objSession = PageRequest.Open(objPage, "frmLogin.aspx")
        ' The page is not built from its markup, so the controls the click handler reads and
        ' writes are set in by hand, with the message row hidden at first.
        SetControl(objPage, "txtUserName", New WebControls.TextBox With {.Text = strUserName})
        SetControl(objPage, "txtPassword", New WebControls.TextBox With {.Text = strPassword})
        SetControl(objPage, "lblMessage", New WebControls.Label)
        SetControl(objPage, "trMessage", New HtmlControls.HtmlTableRow With {.Visible = False})
        Try
            ' Run answers with the redirect target, or an empty string when the page stayed, as
            ' the wrong password shows.
            Return PageRequest.Run(objPage, "btnLogin_Click", Nothing, EventArgs.Empty)
        Finally
            ' The current context is cleared so the next request does not inherit this one.
            HttpContext.Current = Nothing
        End Try
    End Function

    Private Function LastAuditOperation() As DataRow
        ' Ordering by ID descending makes row 0 the newest audit entry; an empty table would make
        ' Rows(0) throw.
        Return m_objDatabase.GetDataTableBySQL("SELECT UserName, Operation, UserFullName FROM AuditTrail ORDER BY ID DESC").Rows(0)
    End Function

    <Fact>
    Public Sub WrongPasswordStaysWithAMessageAndRightPasswordGoesOnWithTheProfile()
        Dim objPage As New clsFormLogin
        Assert.Equal("", PostLogin(objPage, "admin", "wrong"))
        Assert.Null(m_objSession(gcsSESSION_PROFILE))
        Dim objMessage As WebControls.Label = CType(GetControl(objPage, "lblMessage"), WebControls.Label)
        Assert.NotEqual("", objMessage.Text)
        Assert.Equal("UNSUCCESSFULLOGIN", LastAuditOperation()("Operation"))

        ' A new page object serves the second login, and PostLogin replaces the stored session
        ' with that request's own.
        Assert.Equal("/frmMain.aspx", PostLogin(New clsFormLogin, "admin", "tormevel"))
        Assert.Equal("Administrator", CType(m_objSession(gcsSESSION_PROFILE), clsProfile).Name)
        Dim objAudit As DataRow = LastAuditOperation()
        Assert.Equal("LOGON", objAudit("Operation"))
        Assert.Equal("admin", objAudit("UserName"))
        ' The full name is written last name first, as "Clerk, Carl" in the main page tests shows.
        Assert.Equal("Administrator, System", objAudit("UserFullName"))
    End Sub

End Class
