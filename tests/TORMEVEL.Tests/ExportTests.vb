
' **************************************************************************
'	ExportTests : frmExport sends a table's rows, as the signed-in profile may
'	see them, sorted as its query asks, down to the stand-in database.
' **************************************************************************
<Collection("Database")>
Public Class ExportTests

    Private ReadOnly m_objDatabase As clsDatabaseBase

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        ' The global is set to the same instance, for code that uses gobjDatabase while the page
        ' runs.
        gobjDatabase = m_objDatabase
    End Sub

    ''' <summary>Asks the export page for the query as the given user; returns the file name and the text sent.</summary>
    Private Function Export(ByVal strUserName As String, ByVal strPassword As String, ByVal strQuery As String) As String()
        Dim objPage As New frmExport
        Dim colTables As New clsTableDictionary
        ' Open sets up a request for the page with the given query string and returns the session
        ' to fill.
        Dim objSession As SessionState.IHttpSessionState = PageRequest.Open(objPage, "frmExport.aspx", strQuery)
        ' The export shows only rows this profile may see; Login gives Nothing if the password is
        ' wrong.
        objSession(gcsSESSION_PROFILE) = clsProfile.Login(strUserName, strPassword, m_objDatabase)
        ' The page finds table definitions in Application("Tables"), so they are loaded first.
        colTables.LoadAll()
        objPage.Application("Tables") = colTables
        Try
            PageRequest.Run(objPage, "Page_Load", Nothing, EventArgs.Empty)
            ' Flush makes the page's output reach PageRequest.Output before it is read.
            objPage.Response.Flush()
        Finally
            ' HttpContext.Current is cleared even on failure, so this request does not carry into
            ' later tests.
            HttpContext.Current = Nothing
        End Try
        ' Element 0 is the Content-disposition header and element 1 the text sent.
        Return New String() {objPage.Response.Headers("Content-disposition"), PageRequest.Output.ToString}
    End Function

    <Fact>
    Public Sub SendsTheRowsTheProfileMaySeeSortedAsAskedAsCsvOrXml()
        m_objDatabase.ExecuteSQL("CREATE TABLE ExportSample (ID INT PRIMARY KEY, Name NVARCHAR(20), Value NVARCHAR(20), SecurityID INT)")
        ' Row 42 has SecurityID 5, which the reader profile may not see; row 40's value holds
        ' embedded quotes.
        m_objDatabase.ExecuteSQL("INSERT INTO ExportSample VALUES (40, 'Alpha', 'a ""quoted"" one', 0), (41, 'Omega', 'z', 0), (42, 'Secret', 's', 5)")
        m_objDatabase.ExecuteSQL("INSERT INTO `Table` (ID, Name) VALUES (40, 'ExportSample')")
        m_objDatabase.ExecuteSQL("INSERT INTO Field (ID, Name, TableID, DataType) VALUES (40, 'Name', 40, 1)")
        ' A profile without the administrator flag, used for the CSV export.
        m_objDatabase.ExecuteSQL("INSERT INTO UserProfile (Name, UserName, Password, FirstName, LastName, Language, DisplayTableList) VALUES ('Reader', 'reader', 'pw', 'Rita', 'Reader', 1, 1)")

        ' Sorting on column 40, Name, with the option true puts Omega before Alpha, so the option
        ' reverses the order.
        Dim arrCSV() As String = Export("reader", "pw", "tableid=40&order_by_column_id1=40&order_by_column_options1=true")
        Assert.StartsWith("attachment;filename=csv_", arrCSV(0))
        Dim arrLines() As String = arrCSV(1).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        ' Every value is quoted and inner quotes are doubled, so "quoted" becomes ""quoted"".
        Assert.Equal(New String() {"""ID"",""Name"",""Value"",""SecurityID""", """41"",""Omega"",""z"",""0""", """40"",""Alpha"",""a """"quoted"""" one"",""0"""}, arrLines)
        Assert.DoesNotContain("Secret", arrCSV(1))

        ' ExportType=1 asks for XML; as administrator, the Secret row is included.
        Dim arrXML() As String = Export("admin", "tormevel", "tableid=40&ExportType=1")
        Assert.StartsWith("attachment;filename=xml_", arrXML(0))
        Dim objXML As New Xml.XmlDocument
        objXML.LoadXml(arrXML(1))
        Assert.Equal("Secret", objXML.SelectSingleNode("/DocumentElement/datarecord[ID=42]/Name").InnerText)
    End Sub

End Class
