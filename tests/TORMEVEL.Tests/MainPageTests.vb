
' **************************************************************************
'	MainPageTests : the start page (clsFormMain) for a signed-in profile: the
'	tables it lists and its log-off button, down to the stand-in database.
' **************************************************************************
<Collection("Database")>
Public Class MainPageTests

    Private ReadOnly m_objDatabase As clsDatabaseBase

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        gobjDatabase = m_objDatabase
    End Sub

    ''' <summary>A start page on a request of its own, with the profile signed in and the application's tables.</summary>
    Private Function OpenPage(ByVal strUserName As String, ByVal strPassword As String, ByRef objSession As SessionState.IHttpSessionState) As clsFormMain
        Dim objPage As New clsFormMain
        ' The table dictionary is loaded from the database and put in application state, where the
        ' page looks for "Tables".
        Dim colTables As New clsTableDictionary
        objSession = PageRequest.Open(objPage, "frmMain.aspx")
        objSession(gcsSESSION_PROFILE) = clsProfile.Login(strUserName, strPassword, m_objDatabase)
        colTables.LoadAll()
        objPage.Application("Tables") = colTables
        ' Columns are bound in a fixed order, so cell 0 is the link, cell 1 the caption and cell 2
        ' the security flag, as the assertions read them.
        Dim dgTables As New WebControls.DataGrid With {.AutoGenerateColumns = False}
        For Each strField As String In New String() {"MenuItemLinkUrl", "K1_TempCol_Caption", "HasTableSecurity", "ID", "Name"}
            dgTables.Columns.Add(New WebControls.BoundColumn With {.DataField = strField})
        Next
        SetControl(objPage, "dgTables", dgTables)
        SetControl(objPage, "lblList", New WebControls.Label)
        Return objPage
    End Function

    <Fact>
    Public Sub WithoutASignedInSessionItGoesToTheLoginPage()
        Dim objPage As New clsFormMain
        PageRequest.Open(objPage, "frmMain.aspx")
        Try
            ' With no profile in the session, Page_Init answers with a redirect to the login page.
            Assert.Equal("/frmLogin.aspx", PageRequest.Run(objPage, "Page_Init", Nothing, EventArgs.Empty))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ListsEachTableAsALinkToItsSearch()
        Dim objSession As SessionState.IHttpSessionState = Nothing
        Dim objPage As clsFormMain = OpenPage("admin", "tormevel", objSession)
        Try
            PageRequest.Run(objPage, "UpdateUIControls")
        Finally
            HttpContext.Current = Nothing
        End Try
        Dim dgTables As WebControls.DataGrid = CType(GetControl(objPage, "dgTables"), WebControls.DataGrid)
        ' The first row is the table with ID 1; its name is shown as a link to its search page,
        ' opened in a new window.
        Assert.Equal("<a href=""frmSearch.aspx?tableid=1"" title=""AuditTrail"" target=""_new"">AuditTrail</a>", dgTables.Items(0).Cells(0).Text)
        Dim objItem As WebControls.DataGridItem = dgTables.Items.Cast(Of WebControls.DataGridItem).Single(Function(objRow) objRow.Cells(1).Text = "SystemVariable")
        ' Cell 2 comes out disabled on the SystemVariable row.
        Assert.False(objItem.Cells(2).Enabled)
    End Sub

    <Fact>
    Public Sub LogOffEndsAUsersSessionWhileAnAdministratorGoesToTableSetup()
        ' A plain user is added with a password of its own, so that the log-off of someone other
        ' than the administrator can be tried.
        m_objDatabase.ExecuteSQL("INSERT INTO UserProfile (Name, UserName, Password, FirstName, LastName, Language, DisplayTableList) VALUES ('Clerk', 'clerk', 'pw', 'Carl', 'Clerk', 1, 1)")
        Dim objSession As SessionState.IHttpSessionState = Nothing
        Dim objPage As clsFormMain = OpenPage("admin", "tormevel", objSession)
        Try
            ' For the administrator, log-off leads to table setup, and the session keeps the
            ' profile.
            Assert.Equal("/Admin/frmTableSetup.aspx", PageRequest.Run(objPage, "btnLogoff_Click", Nothing, EventArgs.Empty))
            Assert.NotNull(objSession(gcsSESSION_PROFILE))

            ' The same session variable is reused, so the counts below refer to the clerk's
            ' session.
            objPage = OpenPage("clerk", "pw", objSession)
            Assert.Equal("/frmLogin.aspx", PageRequest.Run(objPage, "btnLogoff_Click", Nothing, EventArgs.Empty))
        Finally
            HttpContext.Current = Nothing
        End Try
        ' The clerk's log-off empties the session completely.
        Assert.Equal(0, objSession.Count)
        Dim objAudit As DataRow = m_objDatabase.GetDataTableBySQL("SELECT Operation, UserFullName FROM AuditTrail ORDER BY ID DESC").Rows(0)
        Assert.Equal("LOGOFF", objAudit("Operation"))
        ' The audit entry names the user as LastName, FirstName.
        Assert.Equal("Clerk, Carl", objAudit("UserFullName"))
    End Sub

End Class
