
' **************************************************************************
'	SearchPageTests : the page history of clsPageBase, its session check
'	and the search page (frmSearch) over a table of the stand-in database.
' **************************************************************************
<Collection("Database")>
Public Class SearchPageTests

    Private ReadOnly m_objDatabase As clsDatabaseBase

    ''' <summary>
    ''' Like RecordServiceTests, puts the fixture's database in gobjDatabase as well.
    ''' </summary>
    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        gobjDatabase = m_objDatabase
    End Sub

    ''' <summary>A search page on a request of its own in objSession, with the application's tables.</summary>
    Private Function OpenPage(ByRef objSession As SessionState.IHttpSessionState) As frmSearch
        ' The page is made before Open, so that Open can give this page object its context. The
        ' tables are loaded only after Open has run.
        Dim objPage As New frmSearch
        Dim colTables As New clsTableDictionary
        ' The first call passes Nothing and gets a new empty session. Later calls pass the same
        ' one, so the profile and page history carry over from one page object to the next.
        objSession = PageRequest.Open(objPage, "frmSearch.aspx", "", objSession)
        colTables.LoadAll()
        objPage.Application("Tables") = colTables
        Return objPage
    End Function

    ''' <summary>The search page of the table for the profile (a new search when objSession holds none), its filters and columns made.</summary>
    Private Function OpenSearch(ByRef objSession As SessionState.IHttpSessionState, ByVal strTable As String, ByVal objProfile As clsProfile) As frmSearch
        Dim objPage As frmSearch = OpenPage(objSession)
        objSession(gcsSESSION_PROFILE) = objProfile
        ' Page infos are set only when the session has none, so a second OpenSearch in the same
        ' session keeps what the previous page left behind, such as a loaded saved search.
        If objSession(gcsSESSION_PAGEINFOS) Is Nothing Then objSession(gcsSESSION_PAGEINFOS) = New clsPageInfoCollection From {New clsSearchPageInfo(clsSystemUIForms.cSEARCH, _
         strTable, "", New Hashtable, Nothing, Nothing, Nothing, New clsMaskObjDictionary, clsSearchPageInfo.enumSearchType.Normal, Nothing, "", Nothing)}
        For Each strControl As String In New String() {"tblFilter", "tblMethods"}
            SetControl(objPage, strControl, New WebControls.Table)
            ' The filter and method tables are added to the page's Controls, where the markup
            ' would have placed them.
            objPage.Controls.Add(CType(GetControl(objPage, strControl), WebControls.Table))
        Next
        For Each strControl As String In New String() {"btnFind", "btnPrevPage", "btnNextPage"}
            SetControl(objPage, strControl, New K1Controls.ImageButton)
        Next
        SetControl(objPage, "dgResults", New WebControls.DataGrid With {.AutoGenerateColumns = False})
        SetControl(objPage, "lblPage", New WebControls.Label)
        SetControl(objPage, "cboSavedSearch", New WebControls.DropDownList)
        ' The page is loaded first, then its filter fields and then its columns, so the filter
        ' text boxes exist before a test fills them.
        PageRequest.Run(objPage, "PageBase_Load", New Object() {Nothing})
        PageRequest.Run(objPage, "CreateFilterFields")
        PageRequest.Run(objPage, "CreateColumns")
        Return objPage
    End Function

    Private Function ListedIDs(ByVal objPage As frmSearch) As String()
        ' The second cell of each row holds the record's ID as text.
        Return (From objItem As WebControls.DataGridItem In CType(GetControl(objPage, "dgResults"), WebControls.DataGrid).Items Select objItem.Cells(1).Text).ToArray
    End Function

    <Fact>
    Public Sub DatesShowAsTheMaskShowsThemAndAYesNoFilterMatchesTheRecordsHoldingItsValue()
        m_objDatabase.ExecuteSQL("INSERT INTO Person (ID, Name, BirthDate, IsActive) VALUES (176, 'Grid active', '1980-02-03', 1), (177, 'Grid inactive', '1981-04-05', 0)")
        Dim objSession As SessionState.IHttpSessionState = Nothing
        Try
            Dim objPage As frmSearch = OpenSearch(objSession, "Person", clsProfile.Login("admin", "tormevel", m_objDatabase))
            Dim tblFilter As WebControls.Table = CType(GetControl(objPage, "tblFilter"), WebControls.Table)
            CType(tblFilter.FindControl("txtFilter_Name"), WebControls.TextBox).Text = "Grid"
            ' "Grid" matches both names. The yes/no filter "True" then leaves only the active
            ' record, 176.
            CType(tblFilter.FindControl("txtFilter_IsActive"), WebControls.TextBox).Text = "True"
            PageRequest.Run(objPage, "btnFind_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"176"}, ListedIDs(objPage))
            Dim objItem As WebControls.DataGridItem = CType(GetControl(objPage, "dgResults"), WebControls.DataGrid).Items(0)
            ' The birth date is shown day first, as the mask formats it.
            Assert.Contains("03/02/1980", objItem.Cells.Cast(Of WebControls.TableCell).Select(Function(objCell) objCell.Text))
        Finally
            ' Clears the request made by Open, so that no later test sees it.
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub SavedBooleanSearchListsTheRowsItsXMLSelects()
        ' Groups named exactly AND and OR: the code (field 133) is not BQ9, and it is BQ1 or the name (132) is Bool Q2.
        m_objDatabase.ExecuteSQL("INSERT INTO Location (ID, Name, Code) VALUES (73, 'Bool Q1', 'BQ1'), (74, 'Bool Q2', 'BQ2'), (75, 'Other Q2', 'BQ2')")
        Const cCONDITIONS As String = "<SEARCH id=""133"" operator=""4"">'BQ9'</SEARCH><OR><SEARCH id=""133"" operator=""0"">'BQ1'</SEARCH><SEARCH id=""132"" operator=""0"">'Bool Q2'</SEARCH></OR>"
        Dim objSession As SessionState.IHttpSessionState = Nothing
        Try
            ' The same conditions, once in a group that also joins the people of a location (Person.LocationID, field 128).
            For Each strXML As String In {"<SEARCH><AND>" & cCONDITIONS & "</AND></SEARCH>", "<SEARCH><AND><relatedComponent uniqueComponentID=""128"" />" & cCONDITIONS & "</AND></SEARCH>"}
                ' Each pass inserts a new row, and MAX(ID) below picks the one just inserted.
                m_objDatabase.ExecuteByValues("INSERT INTO SavedSearch (Name, TableID, ProfileID, SearchType, SearchXML) VALUES ('Q search', @p0, 1, @p1, @p2)", New Object() { _
                 CInt(m_objDatabase.ExecuteScalar("SELECT ID FROM `Table` WHERE Name = 'Location'")), CInt(frmMask.enumSavedSearchType.BOOLEAN), strXML}, Nothing)
                Dim objPage As frmSearch = OpenSearch(objSession, "Location", clsProfile.Login("admin", "tormevel", m_objDatabase))
                Dim cboSavedSearch As WebControls.DropDownList = CType(GetControl(objPage, "cboSavedSearch"), WebControls.DropDownList)
                cboSavedSearch.Items.Add(CStr(m_objDatabase.ExecuteScalar("SELECT MAX(ID) FROM SavedSearch WHERE Name = 'Q search'")))
                ' Loading the saved search redirects back to the search page. A new page in the
                ' same session then runs it.
                Assert.Equal("/frmSearch.aspx", PageRequest.Run(objPage, "btnLoadSearch_Click", Nothing, EventArgs.Empty))

                objPage = OpenSearch(objSession, "Location", clsProfile.Login("admin", "tormevel", m_objDatabase))
                PageRequest.Run(objPage, "btnFind_Click", Nothing, EventArgs.Empty)
                ' Traced: 73 has code BQ1, 74 has the name Bool Q2, and 75 matches neither term of
                ' the OR. Both forms of the XML must give the same rows.
                Assert.Equal({"73", "74"}, ListedIDs(objPage))
            Next
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub HistoryGoesToASearchAndAMaskAndBackToTheStartPage()
        Dim objSession As SessionState.IHttpSessionState = Nothing
        Try
            Dim objPage As frmSearch = OpenPage(objSession)
            ' Navigating to a search redirects to frmSearch.aspx and leaves its page info in the
            ' session history.
            objPage.NavigateToSearchPage(clsSystemUIForms.cSEARCH, "SystemVariable", clsSearchPageInfo.enumSearchType.Normal)
            Assert.Equal("/frmSearch.aspx", objPage.Response.RedirectLocation)
            Dim objSearch As clsSearchPageInfo = objPage.SearchPageInfo
            Assert.Equal("SystemVariable", objSearch.TableName)

            objPage = OpenPage(objSession)
            Dim colIDs As New Hashtable From {{1, 1}}
            ' Opens the mask from the search, so the mask's page info keeps that same search
            ' object and ID set.
            objPage.NavigateToMaskPage(clsSystemUIForms.cMASK, clsMaskPageInfo.enumMaskType.View, CType(objPage.Application("Tables"), clsTableDictionary).Item("SystemVariable"), colIDs, objSearch, False)
            Dim objMask As clsMaskPageInfo = CType(objPage.PageInfo, clsMaskPageInfo)
            Assert.Same(objSearch, objMask.SearchPageInfo)
            Assert.Same(colIDs, objMask.SelectedIDs)

            objPage = OpenPage(objSession)
            ' Back from the mask returns to the search, and back again ends at frmMain.aspx with
            ' no page info.
            objPage.NavigateBack()
            Assert.Equal("/frmSearch.aspx", objPage.Response.RedirectLocation)
            Assert.Same(objSearch, objPage.PageInfo)

            objPage = OpenPage(objSession)
            objPage.NavigateBack()
            Assert.Equal("/frmMain.aspx", objPage.Response.RedirectLocation)
            Assert.Null(objPage.PageInfo)

            ' The top bar's back goes through the same history: from a search to the start page.
            OpenPage(objSession).NavigateToSearchPage(clsSystemUIForms.cSEARCH, "SystemVariable", clsSearchPageInfo.enumSearchType.Normal)
            objPage = OpenPage(objSession)
            objPage.PreviousPage()
            Assert.Equal("/frmMain.aspx", objPage.Response.RedirectLocation)
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub SessionWithoutAProfileGoesToTheLoginPage()
        Dim objSession As SessionState.IHttpSessionState = Nothing
        Try
            ' With no profile in the session, Page_Init redirects to the login page.
            Assert.Equal("/frmLogin.aspx", PageRequest.Run(OpenPage(objSession), "Page_Init", Nothing, EventArgs.Empty))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub SearchFiltersAndPagesTheRowsTheProfileMaySee()
        m_objDatabase.ExecuteSQL("CREATE TABLE SearchSample (ID INT PRIMARY KEY, Name NVARCHAR(50), SecurityID INT)")
        For intID As Integer = 1 To 25
            ' Every third record is secured: only an administrator may see it.
            m_objDatabase.ExecuteSQL("INSERT INTO SearchSample VALUES (" & intID & ", '" & If(intID Mod 2 = 0, "Even ", "Odd ") & intID & "', " & If(intID Mod 3 = 0, 7, 0) & ")")
        Next
        ' Registers the new table and its two fields so that the table dictionary can find
        ' SearchSample.
        m_objDatabase.ExecuteSQL("INSERT INTO `Table` (ID, Name) VALUES (60, 'SearchSample')")
        m_objDatabase.ExecuteSQL("INSERT INTO Field (ID, Name, TableID, DataType, SortOrder) VALUES (60, 'ID', 60, 8, 1), (61, 'Name', 60, 12, 2)")
        ' The searcher profile is not an administrator, so it may not see the secured records.
        m_objDatabase.ExecuteSQL("INSERT INTO UserProfile (Name, UserName, Password, FirstName, LastName, Language) VALUES ('Searcher', 'searcher', 'pw', 'Sam', 'Searcher', 1)")

        Dim objSession As SessionState.IHttpSessionState = Nothing
        Try
            Dim objPage As frmSearch = OpenSearch(objSession, "SearchSample", clsProfile.Login("searcher", "pw", m_objDatabase))

            ' The 17 records it may see: a page of ten, then the other seven.
            PageRequest.Run(objPage, "btnFind_Click", Nothing, EventArgs.Empty)
            Dim dgResults As WebControls.DataGrid = CType(GetControl(objPage, "dgResults"), WebControls.DataGrid)
            Assert.Equal(17, objPage.SearchPageInfo.RecordCount)
            Assert.Equal(10, dgResults.Items.Count)
            ' The visible IDs run 1, 2, 4, 5, 7, 8, 10, 11, 13, 14, so the tenth is 14.
            Assert.Equal("14", dgResults.Items(9).Cells(1).Text)
            PageRequest.Run(objPage, "btnNextPage_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"16", "17", "19", "20", "22", "23", "25"}, ListedIDs(objPage))
            Assert.Equal("Records 11 to 17 of 17.", CType(GetControl(objPage, "lblPage"), WebControls.Label).Text)

            ' The Name filter matches the start of the field.
            CType(CType(GetControl(objPage, "tblFilter"), WebControls.Table).FindControl("txtFilter_Name"), WebControls.TextBox).Text = "Even 1"
            PageRequest.Run(objPage, "btnFind_Click", Nothing, EventArgs.Empty)
            ' Traced: "Even 1" starts Even 10, 12, 14, 16 and 18. IDs 12 and 18 are secured, which
            ' leaves 10, 14 and 16.
            Assert.Equal({"10", "14", "16"}, ListedIDs(objPage))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

End Class
