
' **************************************************************************
'	MaskLinkTests : the record mask's links, documents, clones and saved
'	searches, saved through its own save path to the stand-in database.
' **************************************************************************
<Collection("Database")>
Public Class MaskLinkTests

    ''' <summary>
    ''' Connection shared by every query and page in the test, built from the fixture's connection
    ''' string.
    ''' </summary>
    Private ReadOnly m_objDatabase As clsDatabaseBase
    ''' <summary>
    ''' Logged in again for each test, because xUnit builds a new instance of the class for every
    ''' test method.
    ''' </summary>
    Private ReadOnly m_objAdmin As clsProfile

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        ' The global is set before the login and before any page opens, so code that reads
        ' gobjDatabase uses this same connection.
        gobjDatabase = m_objDatabase
        m_objAdmin = clsProfile.Login("admin", "tormevel", m_objDatabase)
    End Sub

    ''' <summary>The page's many-to-many link (there is one link table for each of Person and MetadataProfile).</summary>
    Private Shared Function LinkInfo(ByVal objPage As frmMask) As clsTableLinkInfo
        ' Runs GetLinkTableCollection on the page on every call, so m_colTableLinkInfos is
        ' refilled from the page's current state each time; a value set on one returned object is
        ' only seen by a later call if that run carries it over.
        PageRequest.Run(objPage, "GetLinkTableCollection")
        ' Single throws when the page has no link info or more than one, so a table given a second
        ' link table fails here instead of testing the wrong link.
        Return CType(GetField(objPage, "m_colTableLinkInfos"), clsTableLinkInfoDictionary).Values.Cast(Of clsTableLinkInfo).Single
    End Function

    Private Function LinkCount(ByVal intPersonID As Integer, ByVal intFolderID As Integer) As Integer
        ' The IDs are integers, so they are joined into the SQL as digits; ExecuteScalar's object
        ' result is converted to Integer on return.
        Return m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM LinkPersonMetadataProfile WHERE PersonID = " & intPersonID & " AND MetadataProfileID = " & intFolderID)
    End Function

    <Fact>
    Public Sub OneToManyAndManyToManyLinksAreSavedAndRemoved()
        ' Person and folder share ID 70, so LinkCount(70, 70) is the count of this one pair.
        m_objDatabase.ExecuteSQL("INSERT INTO Person (ID, Name) VALUES (70, 'Link Owner')")
        m_objDatabase.ExecuteSQL("INSERT INTO MetadataProfile (ID, Name) VALUES (70, 'Linked Folder')")
        ' HttpContext.Current is cleared in Finally, so no request context from these pages
        ' reaches the next test, even after a failed assertion.
        Try
            ' The location field holds the linked record; the folder picked through the search becomes a new link.
            Dim objPage As frmMask = OpenMask(m_objAdmin, "Person", clsMaskPageInfo.enumMaskType.Modify, 70, "Name", "Link Owner", "LocationID", "2")
            ' Key and value are the picked folder's ID as a string, as a search selection would
            ' return it.
            LinkInfo(objPage).TempInsertedLinkIDs = New Hashtable From {{"70", "70"}}
            ' The second LinkInfo call reruns GetLinkTableCollection, and the test expects that
            ' run to turn the temporary ID 70 into a LinkValues row marked NewLink.
            Assert.Equal(clsTableLinkInfo.enumLinkStatus.NewLink.ToString, LinkInfo(objPage).LinkValues.Rows.Find(70)("TLStatus"))
            ' One save writes both kinds of link: the location field on the Person row and a new
            ' row in LinkPersonMetadataProfile.
            Assert.True(Save(objPage))
            Assert.Equal(2, m_objDatabase.ExecuteScalar("SELECT LocationID FROM Person WHERE ID = 70"))
            Assert.Equal(1, LinkCount(70, 70))
            Assert.Equal("File folders", CType(GetField(objPage, "m_colTableLinks"), Hashtable).Values.Cast(Of clsTableLink).Single.Caption.Name)

            ' Removed and picked again before the save: the link stays.
            objPage = OpenMask(m_objAdmin, "Person", clsMaskPageInfo.enumMaskType.Modify, 70, "Name", "Link Owner")
            ' The stored link is first marked Deleted, as a Remove would mark it.
            LinkInfo(objPage).LinkValues.Rows.Find(70)("TLStatus") = clsTableLinkInfo.enumLinkStatus.Deleted.ToString
            LinkInfo(objPage).TempInsertedLinkIDs = New Hashtable From {{"70", "70"}}
            Assert.NotEqual(clsTableLinkInfo.enumLinkStatus.Deleted.ToString, LinkInfo(objPage).LinkValues.Rows.Find(70)("TLStatus"))
            Assert.True(Save(objPage))
            Assert.Equal(1, LinkCount(70, 70))

            ' The folder's mask captions its people as the link's field does, and a View offers no Remove.
            objPage = OpenMask(m_objAdmin, "MetadataProfile", clsMaskPageInfo.enumMaskType.View, 70)
            ' The list is built in code, not from markup, so its child controls are handed to it
            ' one by one below.
            Dim objList As New ucLinkTable With {.PageBase = objPage, .TableLinkInfo = LinkInfo(objPage)}
            Assert.Equal("People", CType(GetField(objPage, "m_colTableLinks"), Hashtable).Values.Cast(Of clsTableLink).Single.Caption.Name)
            ' Four columns are made so that Columns(2), which Page_Load hides in a View, exists.
            Dim dgList As New WebControls.DataGrid
            For intColumn As Integer = 1 To 4
                dgList.Columns.Add(New WebControls.BoundColumn)
            Next
            ' Each pair is a property name of the list and the control it should hold.
            For Each objControl As Object() In {New Object() {"dgLT_List", dgList}, New Object() {"divTest", New WebControls.Panel}, New Object() {"txtExpanded", New WebControls.TextBox}, _
             New Object() {"btnShowHide", New HtmlControls.HtmlInputImage}, New Object() {"btnChangeSelection", New HtmlControls.HtmlInputImage}}
                ' The properties are non-public instance members, hence the binding flags; a name
                ' that matches none makes GetProperty return Nothing and SetValue throw.
                GetType(ucLinkTable).GetProperty(CStr(objControl(0)), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(objList, objControl(1), Nothing)
            Next
            ' Page_Load is called directly with a null sender, since no request pipeline raises
            ' it.
            GetType(ucLinkTable).GetMethod("Page_Load", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objList, New Object() {Nothing, EventArgs.Empty})
            ' Column 2 is the one the test expects to be hidden when the mask is a View.
            Assert.False(dgList.Columns(2).Visible)

            ' Both removed.
            objPage = OpenMask(m_objAdmin, "Person", clsMaskPageInfo.enumMaskType.Modify, 70, "Name", "Link Owner", "LocationID", "")
            LinkInfo(objPage).LinkValues.Rows.Find(70)("TLStatus") = clsTableLinkInfo.enumLinkStatus.Deleted.ToString
            Assert.True(Save(objPage))
            ' Counts rows where LocationID is still set, so 0 means the field was saved as NULL.
            Assert.Equal(0, m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM Person WHERE ID = 70 AND LocationID IS NOT NULL"))
            Assert.Equal(0, LinkCount(70, 70))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub DocumentUploadedInChunksIsSavedWithItsRecordAndReadBack()
        ' A fixed seed of 7 makes the 10000 bytes the same on every run, so a failure can be
        ' reproduced.
        Dim arrBytes(9999) As Byte
        Call New Random(7).NextBytes(arrBytes)
        Try
            ' The Image value 10000 is the size the upload announces, equal to the array's length.
            Dim objPage As frmMask = OpenMask(m_objAdmin, "tblEDOC", clsMaskPageInfo.enumMaskType.Add, 0, "Name", "Chunked", "Image", "10000")
            ' The first chunk makes the session's temporary file of the field (167, the Image field), the next is appended.
            Dim objFileInfo As New clsFileInfo("", "application/octet-stream", arrBytes.Length, 0, "167", Now, "chunked.bin", "chunked.bin")
            ' The first 6000 bytes create the temporary file, and its path is kept on the file
            ' info for the append.
            objFileInfo.FileAndPath = clsFileInfo.SaveTempFileForProfile(objFileInfo, arrBytes.Take(6000).ToArray, objPage.Session.SessionID, "0", "167")
            ' The last 4000 bytes are appended: 6000 + 4000 = 10000, the whole array.
            clsFileInfo.AppendToTempFileForProfile(objFileInfo, arrBytes.Skip(6000).ToArray)
            ' The file info is registered in Application under this session and field, where the
            ' save looks for an uploaded file.
            clsFileInfo.AddFileInfoCollectionToApplication(objPage.Application, objPage.Session.SessionID, "167", objFileInfo)
            Assert.True(Save(objPage))

            Dim strFile As String = IO.Path.GetTempFileName()
            ' ReadBLOB writes the saved Image column into the temp file, so the bytes are compared
            ' through a real file.
            m_objDatabase.ReadBLOB(Nothing, "tblEDOC", "Image", m_objDatabase.ExecuteScalar("SELECT ID FROM tblEDOC WHERE Name = 'Chunked'"), strFile)
            Assert.Equal(arrBytes, IO.File.ReadAllBytes(strFile))
            ' The temporary upload file no longer exists after the save.
            Assert.False(IO.File.Exists(objFileInfo.FileAndPath))

            ' A new file in Modify: the record takes its name, type and size (the size of the file, not the one first announced).
            Dim intID As Integer = m_objDatabase.ExecuteScalar("SELECT ID FROM tblEDOC WHERE Name = 'Chunked'")
            ' The helper announces 31 bytes but writes 46 'x' bytes, so a Size of 46 can only come
            ' from the file itself.
            Dim File As Func(Of frmMask, clsFileInfo) = Function(objMask)
                                                            Dim objNew As New clsFileInfo("", "text/plain", 31, 0, "167", Now, "letter.txt", "letter.txt")
                                                            objNew.FileAndPath = clsFileInfo.SaveTempFileForProfile(objNew, Text.Encoding.ASCII.GetBytes(New String("x"c, 46)), objMask.Session.SessionID, "0", "167")
                                                            clsFileInfo.AddFileInfoCollectionToApplication(objMask.Application, objMask.Session.SessionID, "167", objNew)
                                                            Return objNew
                                                        End Function
            objPage = OpenMask(m_objAdmin, "tblEDOC", clsMaskPageInfo.enumMaskType.Modify, intID, "Name", "Chunked", "Image", "46")
            File(objPage)
            ' The page's message is passed as the failure text, so a refused save shows why.
            Assert.True(Save(objPage), objPage.PageInfo.MessageInfo?.Message)
            Dim objDR As DataRow = m_objDatabase.GetDataTableBySQL("SELECT FileName, ContentType, Size FROM tblEDOC WHERE ID = " & intID).Rows(0)
            Assert.Equal({"letter.txt", "text/plain", "46"}, {CStr(objDR(0)), CStr(objDR(1)), CStr(objDR(2))})

            ' A file gone before the save: the page's own message.
            objPage = OpenMask(m_objAdmin, "tblEDOC", clsMaskPageInfo.enumMaskType.Modify, intID, "Name", "Chunked", "Image", "46")
            ' The temporary file is deleted after it is registered but before the save, so the
            ' save finds an entry whose file is missing.
            IO.File.Delete(File(objPage).FileAndPath)
            Assert.False(Save(objPage))
            Assert.Contains("is gone; upload it again", objPage.PageInfo.MessageInfo.Message)
            ' The session's entry is removed from Application, so the missing file's info does not
            ' reach the next mask of this test.
            objPage.Application.Remove(objPage.Session.SessionID)

            ' A stored document picked for the field: its file's name, type and size too.
            objPage = OpenMask(m_objAdmin, "tblEDOC", clsMaskPageInfo.enumMaskType.Add, 0, "Name", "Picked", "Image", "")
            ' An empty Image value with SelectedEDOCID set makes the field take the stored
            ' document of record intID.
            CType(objPage.PageInfo, clsMaskPageInfo).SelectedEDOCID = intID
            Assert.True(Save(objPage), objPage.PageInfo.MessageInfo?.Message)
            objDR = m_objDatabase.GetDataTableBySQL("SELECT FileName, ContentType, Size FROM tblEDOC WHERE Name = 'Picked'").Rows(0)
            Assert.Equal({"letter.txt", "text/plain", "46"}, {CStr(objDR(0)), CStr(objDR(1)), CStr(objDR(2))})

            ' The administrator may clone a document, and the clone has its file.
            Assert.True(m_objAdmin.HasMethodAccess(CType(objPage.Application("Tables"), clsTableDictionary).Item("tblEDOC"), clsDBConstants.Methods.cCLONE))
            Assert.True(Save(OpenMask(m_objAdmin, "tblEDOC", clsMaskPageInfo.enumMaskType.Clone, intID, "Name", "Cloned letter", "Image", "46")))
            ' The clone's Image is 46 bytes long, the size of the letter saved earlier.
            Assert.Equal(46, CInt(m_objDatabase.ExecuteScalar("SELECT LENGTH(Image) FROM tblEDOC WHERE Name = 'Cloned letter'")))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub LinkListPagesShowTheirNumberAndButtons()
        ' No ID is given, so the new row's ID is read back by name.
        m_objDatabase.ExecuteSQL("INSERT INTO Person (Name) VALUES ('Many Links')")
        Dim intPerson As Integer = m_objDatabase.ExecuteScalar("SELECT ID FROM Person WHERE Name = 'Many Links'")
        ' Six folders with a page size of 5 give two pages: 5 links on the first and 1 on the
        ' second.
        m_objDatabase.ExecuteSQL("INSERT INTO MetadataProfile (ID, Name) VALUES (181, 'Paged 1'), (182, 'Paged 2'), (183, 'Paged 3'), (184, 'Paged 4'), (185, 'Paged 5'), (186, 'Paged 6')")
        ' Each link row reuses its folder's ID as its own, and the single-character wildcard in
        ' LIKE 'Paged _' matches exactly the six rows above.
        m_objDatabase.ExecuteSQL("INSERT INTO LinkPersonMetadataProfile (ID, PersonID, MetadataProfileID) SELECT ID, " & intPerson & ", ID FROM MetadataProfile WHERE Name LIKE 'Paged _'")
        Try
            Dim objPage As frmMask = OpenMask(m_objAdmin, "Person", clsMaskPageInfo.enumMaskType.View, intPerson)
            Dim objList As New ucLinkTable With {.ID = "lt172", .PageBase = objPage, .TableLinkInfo = LinkInfo(objPage)}
            ' The list's controls as its markup makes them (the grid without its templates' handlers).
            GetType(ucLinkTable).GetField("_dgLT_List", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(objList, New WebControls.DataGrid With {.AllowPaging = True, .PageSize = 5})
            For Each strButton As String In {"btnFirst", "btnPrev", "btnNext", "btnLast"}
                GetType(ucLinkTable).GetProperty(strButton, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(objList, New WebControls.ImageButton, Nothing)
            Next
            Dim lblPage As New HtmlControls.HtmlGenericControl
            GetType(ucLinkTable).GetProperty("lblPageDisplay", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(objList, lblPage, Nothing)
            ' Reads a button back through its property to get its Enabled state after binding.
            Dim IsEnabled As Func(Of String, Boolean) = Function(strButton) CType(GetType(ucLinkTable).GetProperty(strButton, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objList, Nothing), WebControls.ImageButton).Enabled
            objList.BindDataGrid()
            ' Six links over pages of 5 give ceiling(6 / 5) = 2 pages, shown from the first.
            Assert.Equal("1 of 2", lblPage.InnerText)

            ' Next shows the second page's number, and only the buttons that lead back.
            GetType(ucLinkTable).GetMethod("btnNext_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objList, New Object() {Nothing, Nothing})
            Assert.Equal("2 of 2", lblPage.InnerText)
            ' On the last page First and Prev stay enabled while Next and Last are disabled.
            Assert.Equal({True, True, False, False}, {"btnFirst", "btnPrev", "btnNext", "btnLast"}.Select(IsEnabled).ToArray())
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Each handler leaves the mask without saving, while an upload is still registered for the
    ''' session.
    ''' </summary>
    <Theory>
    <InlineData("btnBack_Click1")>
    <InlineData("btnNext_Click")>
    <InlineData("btnPrev_Click")>
    Public Sub UploadLeftWithBackNextOrPrevIsNotSavedIntoTheNextRecord(ByVal strHandler As String)
        ' Both records start with a 5-byte image, so a length other than 5 at the end would show
        ' the upload was applied.
        m_objDatabase.ExecuteSQL("INSERT INTO tblEDOC (Name, FileName, Size, Image) VALUES ('Left', 'a.txt', 5, 'AAAAA'), ('Kept', 'b.txt', 5, 'BBBBB')")
        Dim intLeft As Integer = m_objDatabase.ExecuteScalar("SELECT ID FROM tblEDOC WHERE Name = 'Left'")
        Dim intKept As Integer = m_objDatabase.ExecuteScalar("SELECT ID FROM tblEDOC WHERE Name = 'Kept'")
        Try
            Dim objPage As frmMask = OpenMask(m_objAdmin, "tblEDOC", clsMaskPageInfo.enumMaskType.Modify, intLeft, "Name", "Left", "Image", "5")
            Dim objFileInfo As New clsFileInfo("", "text/plain", 3, 0, "167", Now, "new.txt", "new.txt")
            objFileInfo.FileAndPath = clsFileInfo.SaveTempFileForProfile(objFileInfo, Text.Encoding.ASCII.GetBytes("new"), objPage.Session.SessionID, "0", "167")
            clsFileInfo.AddFileInfoCollectionToApplication(objPage.Application, objPage.Session.SessionID, "167", objFileInfo)
            ' The handler runs with no sender and no event arguments.
            PageRequest.Run(objPage, strHandler, Nothing, Nothing)

            ' Kept is saved through the same field 167 that the abandoned upload was registered
            ' under.
            Assert.True(Save(OpenMask(m_objAdmin, "tblEDOC", clsMaskPageInfo.enumMaskType.Modify, intKept, "Name", "Kept renamed", "Image", "5")))
            ' "b.txt 5" means Kept kept its own file name and 5-byte image, not the 3-byte new.txt
            ' left by the other record.
            Assert.Equal("b.txt 5", CStr(m_objDatabase.GetDataTableBySQL("SELECT CONCAT(FileName, ' ', LENGTH(Image)) FROM tblEDOC WHERE ID = " & intKept).Rows(0)(0)))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub CloneIsANewRecordOfTheTypeWithItsLinksAndANewNumber()
        m_objDatabase.ExecuteSQL("INSERT INTO Person (ID, Name) VALUES (71, 'Folder Keeper')")
        ' The ExternalID F-09999 is the source's number, which the clone must not repeat.
        m_objDatabase.ExecuteSQL("INSERT INTO MetadataProfile (ID, Name, TypeID, ExternalID) VALUES (71, 'Clone Source', 1, 'F-09999')")
        m_objDatabase.ExecuteSQL("INSERT INTO LinkPersonMetadataProfile (PersonID, MetadataProfileID) VALUES (71, 71)")
        Try
            ' An empty ExternalID lets the clone be given a number, and Pages 3 is a value entered
            ' only on the clone.
            Dim objPage As frmMask = OpenMask(m_objAdmin, "MetadataProfile", clsMaskPageInfo.enumMaskType.Clone, 71, "Name", "Clone Copy", "ExternalID", "", "Pages", "3")
            ' Called only to load the page's link infos before the save, so that the clone can
            ' carry the source's link.
            LinkInfo(objPage)
            Assert.True(Save(objPage))
            Dim objDR As DataRow = m_objDatabase.GetDataTableBySQL("SELECT * FROM MetadataProfile WHERE Name = 'Clone Copy'").Rows(0)
            Assert.Equal(1, CInt(objDR("TypeID")))
            Assert.Equal(3, CInt(objDR("Pages")))
            ' The new number keeps the F- prefix and five-digit form but differs from the
            ' source's.
            Assert.Matches("^F-\d{5}$", CStr(objDR("ExternalID")))
            Assert.NotEqual("F-09999", objDR("ExternalID"))
            Assert.Equal(1, LinkCount(71, CInt(objDR("ID"))))
            ' The source keeps its own link, so cloning copied the link rather than moving it.
            Assert.Equal(1, LinkCount(71, 71))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub SavedSearchIsWrittenAsXMLAndReadBack()
        Try
            ' An empty BirthDate and a filled Extension are both given, so the read-back shows
            ' which fields a search keeps.
            Dim objPage As frmMask = OpenMask(m_objAdmin, "Person", clsMaskPageInfo.enumMaskType.SaveSearch, 0, "Name", "Ann", "Extension", "7", "BirthDate", "")
            SetField(objPage, "m_txtSearchName", New WebControls.TextBox With {.Text = "Anns"})
            ' Validate runs before the handler, because ASP.NET throws if Page.IsValid is read
            ' before validation.
            objPage.Validate()
            Assert.Equal("/frmSearch.aspx", PageRequest.Run(objPage, "btnOK_Click1", Nothing, EventArgs.Empty))

            ' A second save under the same search name, Anns, with only Name filled.
            objPage = OpenMask(m_objAdmin, "Person", clsMaskPageInfo.enumMaskType.SaveSearch, 0, "Name", "Anne")
            SetField(objPage, "m_txtSearchName", New WebControls.TextBox With {.Text = "Anns"})
            objPage.Validate()
            PageRequest.Run(objPage, "btnOK_Click1", Nothing, EventArgs.Empty)

            Dim dtSaved As DataTable = m_objDatabase.GetDataTableBySQL("SELECT * FROM SavedSearch WHERE Name = 'Anns'")
            ' A single row means the second save replaced the first instead of adding one.
            Assert.Equal(1, dtSaved.Rows.Count)
            Dim colFilters As clsMaskObjDictionary = frmMask.ReadSavedSearchXML(CStr(dtSaved.Rows(0)("SearchXML")), CType(objPage.Application("Tables"), clsTableDictionary).Item("Person"))
            ' Only Name is read back, with the second search's value, so the earlier Extension
            ' filter is gone.
            Assert.Equal({"Name"}, colFilters.Keys.Cast(Of String).ToArray)
            Assert.Equal("Anne", colFilters("Name").ControlValue1.Text)

            ' A Range on a number and a date, then Save search: the "to" values are saved and read back.
            m_objDatabase.ExecuteSQL("INSERT INTO Person (ID, Name, Extension, BirthDate) VALUES (174, 'Ranged in', 6, '1995-05-05'), (175, 'Ranged out', 8, '2001-01-01')")
            objPage = OpenMask(m_objAdmin, "Person", clsMaskPageInfo.enumMaskType.Range, 0, "Extension", "5", "BirthDate", "01/01/1990")
            Dim colRange As clsMaskObjDictionary = CType(GetField(objPage, "m_colMaskObjs"), clsMaskObjDictionary)
            ' The "to" values are set on the mask objects, since the page has no controls for
            ' them.
            colRange("Extension").ControlValue2 = New clsMaskControlValue("9")
            ' The date is entered day first: 31/12/1999 is 31 December.
            colRange("BirthDate").ControlValue2 = New clsMaskControlValue("31/12/1999")
            ' Kept before OK, so the filter data the Range builds can be read from it afterwards.
            Dim objSearchInfo As clsSearchPageInfo = CType(objPage.PageInfo, clsMaskPageInfo).SearchPageInfo
            objPage.Validate()
            PageRequest.Run(objPage, "btnOK_Click1", Nothing, EventArgs.Empty)
            Dim colSearch As clsMaskObjDictionary = objSearchInfo.FilterData
            objPage = OpenMask(m_objAdmin, "Person", clsMaskPageInfo.enumMaskType.SaveSearch, 0, "Extension", "5", "BirthDate", "1990-01-01")
            ' The Save search mask gets the Range's filters, as a search that has just been run
            ' would have them.
            CType(objPage.PageInfo, clsMaskPageInfo).SearchPageInfo.FilterData = colSearch
            SetField(objPage, "m_txtSearchName", New WebControls.TextBox With {.Text = "Ranged"})
            objPage.Validate()
            PageRequest.Run(objPage, "btnOK_Click1", Nothing, EventArgs.Empty)
            colFilters = frmMask.ReadSavedSearchXML(CStr(m_objDatabase.GetDataTableBySQL("SELECT SearchXML FROM SavedSearch WHERE Name = 'Ranged'").Rows(0)(0)), _
             CType(objPage.Application("Tables"), clsTableDictionary).Item("Person"))
            Assert.Equal("9", colFilters("Extension").ControlValue2.Text)
            ' The day-first date read back in the year-month-day form 1999-12-31.
            Assert.Equal("1999-12-31", colFilters("BirthDate").ControlValue2.Text)
            Dim objSelect As New clsSelectInfo(CType(objPage.Application("Tables"), clsTableDictionary).Item("Person"), m_objAdmin, colFilters, Nothing, 0, Nothing, Nothing, Nothing, True, _
             clsSelectInfo.enumSelectType.SELECTION, Nothing)
            ' Only Ranged in matches: Ranged out passes the Extension range but fails the date
            ' range.
            Assert.Equal({"Ranged in"}, clsDatabaseBase.GetSecureDataTable(objSelect).Rows.Cast(Of DataRow).Select(Function(objDR) CStr(objDR("Name"))).Where(Function(strName) strName.StartsWith("Ranged")).ToArray())
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

End Class
