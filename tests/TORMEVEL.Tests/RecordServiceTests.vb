' **************************************************************************
'	RecordServiceTests : the DRM's heartbeat, the S1 client's saved reports
'	and the boolean search service, called on the WSE stand-in's client
'	protocol and answered in this process as the web host answers them; the
'	boolean filter of the data layer; the workspace users and messages.
' **************************************************************************
<Collection("Database")>
Public Class RecordServiceTests
    Implements IDisposable

    ''' <summary>
    ''' The same database object is also put in the global gobjDatabase before the host is made, so
    ''' the test's own queries and any code that reads that global point at the one connection from
    ''' the fixture.
    ''' </summary>
    Private ReadOnly m_objDatabase As clsDatabaseBase
    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so each test gets its own host, and
    ''' Dispose ends it when that test finishes.
    ''' </summary>
    Private ReadOnly m_objHost As ServiceHost

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        gobjDatabase = m_objDatabase
        ' The host serves only the three service types passed here; Client reaches them through
        ' the host's Url.
        m_objHost = New ServiceHost(GetType(DRM), GetType(Report), GetType(WebService.BoolSearch))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ends the host made in the constructor for this test.
        m_objHost.Dispose()
    End Sub

    ''' <summary>
    ''' The New constraint lets one method build any of the client classes below. The host's Url is
    ''' used as a bare prefix: for "DRM" the address is that Url followed directly by DRM.asmx, with
    ''' nothing inserted between them.
    ''' </summary>
    Private Function Client(Of T As {Microsoft.Web.Services2.WebServicesClientProtocol, New})(ByVal strService As String) As T
        Dim objClient As New T
        objClient.Url = m_objHost.Url & strService & ".asmx"
        Return objClient
    End Function

    <Fact>
    Public Sub DRMHeartbeatIsSeenThroughTheConnectionInfo()
        Dim objDRM As DRMClient = Client(Of DRMClient)("DRM")
        Dim strConn As String = ""
        Dim intType As Integer
        ' Starts True so that the first False assertion shows GetConnectionInfo2 really wrote the
        ' flag back through ByRef.
        Dim blnInUse As Boolean = True
        Dim strUser As String = "workstation1"
        Dim intTimeout As Integer
        ' Closing first clears any in-use state left by an earlier test, so the check that follows
        ' starts from not in use.
        objDRM.DRMClose()
        objDRM.GetConnectionInfo2(strConn, intType, blnInUse)
        Assert.False(blnInUse)
        ' DRMStart is expected to return the version of the assembly that holds DRM as a string,
        ' and to set the session timeout through ByRef, here to 20.
        Assert.Equal(GetType(DRM).Assembly.GetName().Version.ToString, objDRM.DRMStart(strUser, True, intTimeout))
        Assert.Equal(20, intTimeout)
        Assert.True(objDRM.GetConnectionInfo2(strConn, intType, blnInUse))
        Assert.True(blnInUse)
        ' The type comes back as the integer value of the enum, so the enum is converted with CInt
        ' before the comparison.
        Assert.Equal(CInt(clsDatabaseBase.enumDatabaseType.SQLServer), intType)
        ' A refresh with False is expected to clear the in-use flag. The later refresh with True
        ' and the close leave the service not in use for the next test.
        Assert.True(objDRM.DRMRefresh(strUser, False))
        objDRM.GetConnectionInfo2(strConn, intType, blnInUse)
        Assert.False(blnInUse)
        objDRM.DRMRefresh(strUser, True)
        objDRM.DRMClose()
        objDRM.GetConnectionInfo2(strConn, intType, blnInUse)
        Assert.False(blnInUse)
    End Sub

    <Fact>
    Public Sub ConnectionTypeChangedAndChangedBackIsTheFirstAgain()
        ' The web application's folder is read from the AppDomain data. SetConnectionInfo rewrites
        ' web.config there, so its text is saved first and put back in Finally.
        Dim strWebConfig As String = IO.Path.Combine(CStr(AppDomain.CurrentDomain.GetData(".appPath")), "web.config")
        Dim strSaved As String = IO.File.ReadAllText(strWebConfig)
        Dim strConnectionFile As String = gSysDir & clsSystemFiles.cstrCONNECTION_FILE
        ' Notes whether the connection file existed before the test, so that Finally deletes it
        ' only when this test created it.
        Dim blnConnectionFile As Boolean = IO.File.Exists(strConnectionFile)
        Try
            Dim objDRM As DRMClient = Client(Of DRMClient)("DRM")
            Dim strConn As String = "Data Source=127.0.0.1,1433;Initial Catalog=TORMEVEL;User ID=sa;Password=TormevelSa1"
            ' The same string is set twice, first with the Oracle type and then with SQLServer.
            ' The checks below expect the second call to leave the type and the file as if only
            ' SQLServer had ever been set.
            Assert.True(objDRM.SetConnectionInfo(strConn, CInt(clsDatabaseBase.enumDatabaseType.Oracle)))
            Assert.True(objDRM.SetConnectionInfo(strConn, CInt(clsDatabaseBase.enumDatabaseType.SQLServer)))
            Dim objConfig As New Xml.XmlDocument
            objConfig.Load(strWebConfig)
            ' The XPath selects the value attribute of the appSettings entry keyed ConnectionType.
            ' If that entry is missing, the cast yields Nothing and reading .Value throws.
            Assert.Equal("SQLServer", CType(objConfig.SelectSingleNode("//appSettings/add[@key='ConnectionType']/@value"), Xml.XmlAttribute).Value)
            ' The file holds the connection string encrypted as Base64, so it is decrypted before
            ' it is compared with what was sent.
            Assert.Equal(strConn, New clsEncryption().DecryptBase64(IO.File.ReadAllText(strConnectionFile)))
        Finally
            ' Restores web.config from the saved text, so later tests read the original
            ' configuration.
            IO.File.WriteAllText(strWebConfig, strSaved)
            If Not blnConnectionFile Then IO.File.Delete(strConnectionFile)
        End Try
    End Sub

    <Fact>
    Public Sub ReportIsSavedListedReadBackAndUpdated()
        Dim objReport As ReportClient = Client(Of ReportClient)("Report")
        ' Rows(0) throws if no user named admin exists. The admin's ID is the profile used for
        ' every report call in this test.
        Dim intAdmin As Integer = CInt(m_objDatabase.GetDataTableBySQL("SELECT ID FROM UserProfile WHERE UserName = 'admin'").Rows(0)(0))
        ' The bytes include 0 and 255, so the round trip shows that both ends of the byte range
        ' survive the SOAP transfer unchanged.
        Dim arrFirst() As Byte = {1, 2, 3, 0, 255}
        ' SendFile2 returns the ID of the new saved report, and the test requires it to be
        ' positive.
        Dim intID As Integer = objReport.SendFile2("Person", "Staff list", "staff.pdf", "application/pdf", arrFirst, intAdmin, 0)
        Assert.True(intID > 0)
        Assert.Contains(intID, objReport.GETREPORTLIST("Person", intAdmin).Tables(0).Rows.Cast(Of DataRow).Select(Function(objDR) CInt(objDR("ID"))))

        Dim arrRead() As Byte = Nothing
        Dim strFileName As String = ""
        Dim strMessage As String = ""
        ' On success GETREPORT returns the ID it was asked for and fills the bytes, file name and
        ' message through ByRef.
        Assert.Equal(intID, objReport.GETREPORT(intID, arrRead, strFileName, strMessage))
        Assert.Equal(arrFirst, arrRead)
        Assert.Equal("staff.pdf", strFileName)

        ' GETREPORT does not return the report's name, so the new name is checked directly in the
        ' SavedReport table below.
        Assert.True(objReport.UPDATEREPORT(intID, "Staff list 2", "staff2.pdf", New Byte() {9, 8}, intAdmin, 0))
        objReport.GETREPORT(intID, arrRead, strFileName, strMessage)
        Assert.Equal(New Byte() {9, 8}, arrRead)
        Assert.Equal("staff2.pdf", strFileName)
        Assert.Equal("Staff list 2", m_objDatabase.GetDataTableBySQL("SELECT Name FROM SavedReport WHERE ID = " & intID).Rows(0)(0))

        ' For an ID with no row, GETREPORT is expected to return 0 and put a message containing
        ' "no saved report" in strMessage.
        Assert.Equal(0, objReport.GETREPORT(999999, arrRead, strFileName, strMessage))
        Assert.Contains("no saved report", strMessage)
    End Sub

    <Fact>
    Public Sub BooleanQueryIsCheckedAndItsSearchSavedAndLoaded()
        Dim objSearch As BoolSearchClient = Client(Of BoolSearchClient)("BoolSearch")
        Dim intAdmin As Integer = CInt(m_objDatabase.GetDataTableBySQL("SELECT ID FROM UserProfile WHERE UserName = 'admin'").Rows(0)(0))
        Dim strException As String = ""
        Dim strXML As String = ""
        Dim blnHasVariables As Boolean
        ' A query made only of plain terms passes, the returned XML mentions the base table, and
        ' no variables are reported.
        Assert.True(objSearch.CheckSyntax("Name = Archive AND Code = AR", strException, strXML, blnHasVariables, "Location", intAdmin))
        Assert.Contains("Location", strXML)
        Assert.False(blnHasVariables)
        ' A term ending at a comma is a variable (its name, then the table's field), checked against the table's fields.
        Assert.True(objSearch.CheckSyntax("place = Location.Name, Code = AR", strException, strXML, blnHasVariables, "Location", intAdmin), strException)
        Assert.True(blnHasVariables)
        ' The returned XML groups each variable under its table, as an element named for the field
        ' that carries the field name and its data type.
        Assert.Contains("<VARIABLES><TABLE TABLE=""Location"" TABLEREF=""""><Name FIELD=""Name"" TYPE=""NVarChar"" /></TABLE></VARIABLES>", strXML)
        ' LoadVariables gives each variable as NAME=Table.Field, with the name upper-cased:
        ' "place" becomes "PLACE=Location.Name".
        Assert.Equal({"PLACE=Location.Name"}, objSearch.LoadVariables("place = Location.Name, Code = AR", strException, "Location", intAdmin))
        ' Each variable read whole, the next after its comma.
        Assert.True(objSearch.CheckSyntax("place = Location.Name, tag = Location.Code, Code = AR", strException, strXML, blnHasVariables, "Location", intAdmin), strException)
        Assert.Contains("<Name FIELD=""Name"" TYPE=""NVarChar"" />", strXML)
        Assert.Contains("<Code FIELD=""Code"" TYPE=""NVarChar"" />", strXML)
        ' The input has no space after the first comma, which still separates the two variables.
        ' The results are sorted before the comparison, so the order in which the service returns
        ' them does not matter.
        Assert.Equal({"PLACE=Location.Name", "TAG=Location.Code"}, objSearch.LoadVariables("place = Location.Name,tag = Location.Code, Code = AR", strException, "Location", intAdmin).Cast(Of String).OrderBy(Function(strVariable) strVariable))
        ' A field name that is not one of the table's fields makes CheckSyntax fail and sets the
        ' exact message checked next.
        Assert.False(objSearch.CheckSyntax("place = Nope, Code = AR", strException, strXML, blnHasVariables, "Location", intAdmin))
        Assert.Equal("Field Nope is not a valid Field", strException)
        ' The page offset passes with no such field, and a table with no link to the base table is listed without one.
        Assert.True(objSearch.CheckSyntax("page = PAGEOFFSET, Code = AR", strException, strXML, blnHasVariables, "Location", intAdmin), strException)
        Assert.True(objSearch.CheckSyntax("setting = SystemVariable.Name, Code = AR", strException, strXML, blnHasVariables, "Location", intAdmin), strException)
        ' The SystemVariable field is listed with its own table and the base table as TABLEREF.
        Assert.Contains("<Name TABLE=""SystemVariable"" TABLEREF=""Location"" />", strXML)

        Dim intID As Integer = 0
        ' The search XML is saved as given, and LoadSavedSearch must return exactly the same text.
        Const cSEARCH As String = "<SEARCH><SEARCH id=""133"" operator=""0"">'AR'</SEARCH></SEARCH>"
        ' SaveSearch returns an Object, so it is converted with CBool. intID goes in as 0 and
        ' comes back through ByRef as the new row's ID.
        Assert.True(CBool(objSearch.SaveSearch(intID, "Archive code", cSEARCH, intAdmin, "Location", 0, strException)))
        Assert.True(intID > 0)
        Assert.Contains("Archive code", objSearch.GetSavedSearchList(intAdmin, "Location", strException).Tables(0).Rows.Cast(Of DataRow).Select(Function(objDR) CStr(objDR("Name"))))
        Assert.Equal(cSEARCH, objSearch.LoadSavedSearch(intID, strException))
    End Sub

    <Fact>
    Public Sub BooleanSearchFiltersTheRows()
        Dim colTables As New clsTableDictionary
        ' Loads the table definitions that clsSelectInfo needs to build the select for Location.
        colTables.LoadAll()
        ' The third name contains a doubled quote in the SQL, so the stored value has a single
        ' apostrophe. The filter below names it the same way.
        m_objDatabase.ExecuteSQL("INSERT INTO Location (ID, Name, Code) VALUES (60, 'Bool one', 'B1'), (61, 'Bool two', 'B2'), (62, 'Bool''s three', 'B3')")
        ' Code (field 133) is B1, or the name is not Bool one and the code is not B1.
        Dim objBoolean As clsBooleanSearch = clsBooleanSearch.GetBooleanSearch(m_objDatabase, "<SEARCH><OR><SEARCH id=""133"" operator=""0"">'B1'</SEARCH>" & _
         "<AND_1_TO_2><SEARCH id=""132"" operator=""4"">'Bool one'</SEARCH><SEARCH id=""132"" operator=""0"">'Bool''s three'</SEARCH></AND_1_TO_2></OR></SEARCH>", Nothing)
        ' A selection of Location for the admin profile, filtered by the boolean search built
        ' above.
        Dim objSelect As New clsSelectInfo(colTables.Item("Location"), clsProfile.Login("admin", "tormevel", m_objDatabase), Nothing, Nothing, 0, Nothing, Nothing, Nothing, True, _
         clsSelectInfo.enumSelectType.SELECTION, objBoolean)
        Dim arrIDs() As Integer = clsDatabaseBase.GetSecureDataTable(objSelect).Rows.Cast(Of DataRow).Select(Function(objDR) CInt(objDR("ID"))).ToArray()
        ' Traced: row 60 passes through its code B1. Row 62 passes through the AND group whose
        ' second term names it. Row 61 passes neither branch. The IDs are sorted first because the
        ' order of the rows is not checked.
        Assert.Equal(New Integer() {60, 62}, arrIDs.OrderBy(Function(intID) intID).ToArray())
    End Sub

    <Fact>
    Public Sub WorkspaceUsersAndMessagesAreFoundAndSorted()
        Using objUsers As New WSUsers(m_objDatabase)
            ' DataSize is expected to equal the number of rows in UserProfile.
            Assert.Equal(CInt(m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM UserProfile")), objUsers.DataSize)
            ' Find takes a filter expression. Single throws unless exactly one row matches.
            Dim objAdmin As DataRow = objUsers.Find(WSUsers.col_userName & " = 'admin'").Single()
            objUsers.SetLastCheckIn(objAdmin, New Date(2026, 12, 1))
            ' The row is found again by its key, and it must carry the check-in date that was just
            ' set.
            Assert.Equal(New Date(2026, 12, 1), objUsers.Find(WSUsers.col_userKey & " = " & CInt(objAdmin(WSUsers.col_userKey))).Single()(WSUsers.col_userLastCheckInDateTime))
            Dim arrNames() As String = objUsers.Sort(WSUsers.col_userName & " DESC").Select(Function(objDR) CStr(objDR(WSUsers.col_userName))).ToArray()
            ' The descending sort must match an ordinal descending order of the same names.
            Assert.Equal(arrNames.OrderByDescending(Function(strName) strName, StringComparer.Ordinal).ToArray(), arrNames)
        End Using
        Using objMessages As New WSMessages(Nothing, m_objDatabase)
            ' Three updates are made, and the first and third share the same first argument, 1.
            objMessages.UpdateMainDT(1, 1, 0, "Budget", 0, 7, "Carl Clerk", "Please sign.", Nothing)
            objMessages.UpdateMainDT(2, 1, 0, "Archive", 0, 8, "Olive Officer", "Boxes are full.", Nothing)
            objMessages.UpdateMainDT(1, 1, 1, "Budget signed", 0, 7, "Carl Clerk", "Signed.", Nothing)
            ' Only two rows remain, so the third update is expected to replace the "Budget" row
            ' rather than add a new one.
            Assert.Equal(2, objMessages.DataSize)
            ' Sorting by title puts "Archive" before "Budget signed".
            Assert.Equal(New String() {"Archive", "Budget signed"}, objMessages.Sort(WSMessages.col_msgTitle).Select(Function(objDR) CStr(objDR(WSMessages.col_msgTitle))).ToArray())
            ' Filters on user 7 and names the result table U7, so it can be read back by that
            ' name. Exactly one message is expected.
            Dim objDS As DataSet = objMessages.GetUserMSGs(WSMessages.col_msgUser & " = 7", Nothing, "U7")
            Assert.Equal("Signed.", objDS.Tables("U7").Rows.Cast(Of DataRow).Single()(WSMessages.col_msgText))
        End Using
    End Sub

End Class

<WebServiceBinding(Name:="DRMSoap", [Namespace]:=DRMClient.cNAMESPACE)>
Public Class DRMClient
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    ''' <summary>
    ''' Each method's SOAP action is this namespace followed by the method name, and requests and
    ''' responses use the same namespace.
    ''' </summary>
    Public Const cNAMESPACE As String = "http://localhost/TORMEVEL/DRM"

    <SoapDocumentMethod(cNAMESPACE & "/DRMStart", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function DRMStart(ByRef strUser As String, ByVal blnInUse As Boolean, ByRef intSessionTimeout As Integer) As String
        ' Invoke returns the return value at index 0, followed by the ByRef parameters in their
        ' declared order. That is why the user is at 1 and the timeout at 2.
        Dim arrResults() As Object = Invoke("DRMStart", New Object() {strUser, blnInUse, intSessionTimeout})
        strUser = CStr(arrResults(1))
        intSessionTimeout = CInt(arrResults(2))
        Return CStr(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/DRMRefresh", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function DRMRefresh(ByVal strUser As String, ByVal blnInUse As Boolean) As Boolean
        Return CBool(Invoke("DRMRefresh", New Object() {strUser, blnInUse})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/DRMClose", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function DRMClose() As Boolean
        Return CBool(Invoke("DRMClose", New Object() {})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/SetConnectionInfo", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function SetConnectionInfo(ByVal strConn As String, ByVal eType As Integer) As Boolean
        Return CBool(Invoke("SetConnectionInfo", New Object() {strConn, eType})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GetConnectionInfo2", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GetConnectionInfo2(ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean) As Boolean
        ' Results in order: the return value, then the connection string, the type and the in-use
        ' flag.
        Dim arrResults() As Object = Invoke("GetConnectionInfo2", New Object() {strConn, eType, blnIsDRMInUse})
        strConn = CStr(arrResults(1))
        eType = CInt(arrResults(2))
        blnIsDRMInUse = CBool(arrResults(3))
        Return CBool(arrResults(0))
    End Function

End Class

<WebServiceBinding(Name:="ReportSoap", [Namespace]:=ReportClient.cNAMESPACE)>
Public Class ReportClient
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    Public Const cNAMESPACE As String = "http://localhost/TORMEVEL/Report"

    <SoapDocumentMethod(cNAMESPACE & "/SendFile2", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function SendFile2(ByVal strTableName As String, ByVal strExternalID As String, ByVal strFileName As String, ByVal strContentType As String, ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal intSecurityID As Integer) As Integer
        ' Returns the new report's ID, the first element of the results.
        Return CInt(Invoke("SendFile2", New Object() {strTableName, strExternalID, strFileName, strContentType, arrBytes, intProfileID, intSecurityID})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GETREPORTLIST", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GETREPORTLIST(ByVal strTableName As String, ByVal intUserProfileID As Integer) As DataSet
        Return CType(Invoke("GETREPORTLIST", New Object() {strTableName, intUserProfileID})(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GETREPORT", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GETREPORT(ByVal intSavedReportID As Integer, ByRef arrBytes As Byte(), ByRef strFileName As String, ByRef strErrMessage As String) As Integer
        ' Index 1 holds the bytes, 2 the file name and 3 the error message, in the order of the
        ' ByRef parameters.
        Dim arrResults() As Object = Invoke("GETREPORT", New Object() {intSavedReportID, arrBytes, strFileName, strErrMessage})
        arrBytes = CType(arrResults(1), Byte())
        strFileName = CStr(arrResults(2))
        strErrMessage = CStr(arrResults(3))
        Return CInt(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/UPDATEREPORT", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function UPDATEREPORT(ByVal intSavedReportID As Integer, ByVal strExternalID As String, ByVal strFileName As String, ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal intSecurityID As Integer) As Boolean
        Return CBool(Invoke("UPDATEREPORT", New Object() {intSavedReportID, strExternalID, strFileName, arrBytes, intProfileID, intSecurityID})(0))
    End Function

End Class

<WebServiceBinding(Name:="BoolSearchSoap", [Namespace]:=BoolSearchClient.cNAMESPACE)>
Public Class BoolSearchClient
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    ''' <summary>
    ''' The SOAP action for each method below is built from this namespace.
    ''' </summary>
    Public Const cNAMESPACE As String = "http://tempuri.org/K1WS/BoolSearch"

    <SoapDocumentMethod(cNAMESPACE & "/CheckSyntax", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function CheckSyntax(ByVal strQuery As String, ByRef strException As String, ByRef strXML As String, ByRef blnHasVariables As Boolean, ByVal strBaseTable As String, ByVal intProfileID As Integer) As Boolean
        ' Only the ByRef parameters come back, after the return value: the exception text, the XML
        ' and the variables flag.
        Dim arrResults() As Object = Invoke("CheckSyntax", New Object() {strQuery, strException, strXML, blnHasVariables, strBaseTable, intProfileID})
        strException = CStr(arrResults(1))
        strXML = CStr(arrResults(2))
        blnHasVariables = CBool(arrResults(3))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/LoadVariables", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function LoadVariables(ByVal strQuery As String, ByRef strException As String, ByVal strBaseTable As String, ByVal intProfileID As Integer) As Object()
        ' The array of variables is at index 0, and the exception text is the only ByRef value
        ' returned.
        Dim arrResults() As Object = Invoke("LoadVariables", New Object() {strQuery, strException, strBaseTable, intProfileID})
        strException = CStr(arrResults(1))
        Return CType(arrResults(0), Object())
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/SaveSearch", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function SaveSearch(ByRef intID As Integer, ByVal strName As String, ByVal strXML As String, ByVal intProfileID As Integer, ByVal strTable As String, ByVal intSecurityID As Integer, ByRef strException As String) As Object
        ' The ByRef values come back in their declared order: intID at 1, then strException at 2.
        Dim arrResults() As Object = Invoke("SaveSearch", New Object() {intID, strName, strXML, intProfileID, strTable, intSecurityID, strException})
        intID = CInt(arrResults(1))
        strException = CStr(arrResults(2))
        Return arrResults(0)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GetSavedSearchList", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GetSavedSearchList(ByVal intProfileID As Integer, ByVal strTable As String, ByRef strException As String) As DataSet
        ' The DataSet is at 0 and the exception text at 1.
        Dim arrResults() As Object = Invoke("GetSavedSearchList", New Object() {intProfileID, strTable, strException})
        strException = CStr(arrResults(1))
        Return CType(arrResults(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/LoadSavedSearch", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function LoadSavedSearch(ByVal intID As Integer, ByRef strException As String) As String
        ' The saved XML is at 0 and the exception text at 1.
        Dim arrResults() As Object = Invoke("LoadSavedSearch", New Object() {intID, strException})
        strException = CStr(arrResults(1))
        Return CStr(arrResults(0))
    End Function

End Class
