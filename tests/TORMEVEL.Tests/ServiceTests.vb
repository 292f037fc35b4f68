' **************************************************************************
'	ServiceTests : SOAP calls made on the WSE stand-in's client protocol to
'	the web services' common methods (ErrorReporter inherits them all),
'	answered in this process as the web host answers them.
' **************************************************************************
<Collection("Database")>
Public Class ServiceTests
    Implements IDisposable

    ''' <summary>
    ''' The tests both seed rows through this connection and read it back to check what the service
    ''' calls stored or returned.
    ''' </summary>
    Private ReadOnly m_objDatabase As clsDatabaseBase
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own host on a
    ''' fresh loopback port, closed again in Dispose.
    ''' </summary>
    Private ReadOnly m_objHost As ServiceHost

    ''' <summary>
    ''' xUnit passes in the one fixture shared by the "Database" collection, so every test here runs
    ''' against the database that the fixture loaded once.
    ''' </summary>
    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        ' Set before the host starts, so code running in this process that reads gobjDatabase
        ' reaches the same database the assertions query.
        gobjDatabase = m_objDatabase
        ' Only ErrorReporter is registered, so the host answers just the path /ErrorReporter.asmx.
        m_objHost = New ServiceHost(GetType(ErrorReporter))
    End Sub

    ''' <summary>
    ''' Closing the listener ends the host's listening loop; the database is left running for the
    ''' rest of the collection.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_objHost.Dispose()
    End Sub

    ''' <summary>A client that signs its requests as strUser and names itself strClient.</summary>
    Private Function Client(Optional ByVal strUser As String = Nothing, Optional ByVal strPassword As String = Nothing, Optional ByVal strClient As String = Nothing) As ErrorReporterClient
        ' The path must match the host's key, which is the type name plus ".asmx", or the handler
        ' lookup finds no service.
        Dim objClient As New ErrorReporterClient With {.Url = m_objHost.Url & "ErrorReporter.asmx"}
        ' Signing and naming are independent, so a test can build an unsigned client, a signed
        ' client with no name, or both.
        If strUser IsNot Nothing Then
            ' The password is sent as given, which lets a test pass a wrong one and expect a
            ' refusal; the signature below is built from this same token.
            Dim objToken As New UsernameToken(strUser, strPassword)
            objClient.RequestSoapContext.Security.Tokens.Add(objToken)
            objClient.RequestSoapContext.Security.Elements.Add(New MessageSignature(objToken))
        End If
        If strClient IsNot Nothing Then
            ' The client names itself through a UTF-8 text/plain attachment, built the same way as
            ' in ServiceHost.AdminClient.
            objClient.RequestSoapContext.Attachments.Add(New Microsoft.Web.Services2.Attachments.Attachment("text/plain", New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(strClient))))
        End If
        Return objClient
    End Function

    Private Function ProfileID(ByVal strUserName As String) As Integer
        ' Takes the first row's ID, so an unknown user name throws, because there is no row 0.
        Return CInt(m_objDatabase.GetDataTableByValues("SELECT ID FROM UserProfile WHERE UserName = @p0", New Object() {strUserName}).Rows(0)(0))
    End Function

    Private Function Names(ByVal objDS As DataSet) As String
        ' The first table's Name values are joined in row order, so an assertion checks the order
        ' as well as the members, e.g. "Svc A,Svc B".
        Return String.Join(",", objDS.Tables(0).Rows.Cast(Of DataRow).Select(Function(objDR) CStr(objDR("Name"))))
    End Function

    <Fact>
    Public Sub ReportedErrorIsStored()
        ' The arguments land in columns as follows: first in CreatedByApplication, second in
        ' OccurredIn, third in Error, fourth in StackTrace; the newest row by ID is taken as the
        ' one just stored.
        Assert.True(Client("admin", "tormevel", "drm").REPORT_ERROR("Updater", "Upgrade", "Disk full", "at Upgrade()"))
        Dim objDR As DataRow = m_objDatabase.GetDataTableBySQL("SELECT * FROM Error ORDER BY ID DESC").Rows(0)
        Assert.Equal("Disk full", objDR("Error"))
        Assert.Equal("Upgrade", objDR("OccurredIn"))
        Assert.Equal("at Upgrade()", objDR("StackTrace"))
        Assert.Equal("Updater", objDR("CreatedByApplication"))
    End Sub

    <Fact>
    Public Sub WrongPasswordReplayAndUnsignedCallsUnderStrictAreRefused()
        ' A wrong password and an unknown user both get the same authentication refusal.
        Assert.Contains("could not be authenticated", Assert.Throws(Of SoapException)(Function() Client("admin", "wrong", "drm").REPORT_ERROR("a", "b", "c", "d")).Message)
        Assert.Contains("could not be authenticated", Assert.Throws(Of SoapException)(Function() Client("nobody", "tormevel", "drm").REPORT_ERROR("a", "b", "c", "d")).Message)

        ' This accepted call becomes the host's last request, with its body bytes and SOAPAction
        ' recorded for Resend below.
        Assert.True(Client("admin", "tormevel", "drm").REPORT_ERROR("a", "b", "Sent once", "d"))
        ' Resend posts the identical signed message again; it reads the fault text even when the
        ' response is an HTTP error, so the "received before" check sees the refusal.
        Assert.Contains("received before", m_objHost.Resend("ErrorReporter.asmx"))

        ' Not strict: an unsigned call from a client that does not name itself passes.
        Assert.True(Client().REPORT_ERROR("a", "b", "Unsigned", "d"))
        ' appSettings stay changed for the rest of the process, so the Finally block must set
        ' strict back to false, or later tests would see it.
        m_objHost.SetAppSetting("strict", "true")
        Try
            ' Under strict, three calls are refused: an unsigned call with no name, a signed call
            ' with no name, and a signed call naming "unknown". A signed call naming "tacit" still
            ' passes.
            Assert.Contains("could not be validated", Assert.Throws(Of SoapException)(Function() Client().REPORT_ERROR("a", "b", "c", "d")).Message)
            Assert.Contains("could not be validated", Assert.Throws(Of SoapException)(Function() Client("admin", "tormevel").REPORT_ERROR("a", "b", "c", "d")).Message)
            Assert.Contains("could not be validated", Assert.Throws(Of SoapException)(Function() Client("admin", "tormevel", "unknown").REPORT_ERROR("a", "b", "c", "d")).Message)
            Assert.True(Client("admin", "tormevel", "tacit").REPORT_ERROR("a", "b", "Strict", "d"))
        Finally
            m_objHost.SetAppSetting("strict", "false")
        End Try
    End Sub

    <Fact>
    Public Sub ListCountAndPagesHoldTheRecordsTheProfileMaySee()
        ' The names sort as A (82), B (84), C (81), D (85), E (83); only Svc D carries security 2.
        m_objDatabase.ExecuteSQL("INSERT INTO Location (ID, Name, SecurityID) VALUES (81, 'Svc C', NULL), (82, 'Svc A', NULL), (83, 'Svc E', NULL), (84, 'Svc B', NULL), (85, 'Svc D', 2)")
        ' The clerk is inserted without any security, which the next checks rely on.
        m_objDatabase.ExecuteSQL("INSERT INTO UserProfile (UserName, Password, Name, Language) VALUES ('svcclerk', 'svcclerk', 'Clerk', 1)")
        Dim objClient As ErrorReporterClient = Client("admin", "tormevel", "drm")
        Dim intAdmin As Integer = ProfileID("admin")
        Dim intClerk As Integer = ProfileID("svcclerk")

        ' The clerk does not hold security 2.
        Assert.Contains("Svc D", Names(objClient.GET_LIST("Location", intAdmin)))
        Assert.DoesNotContain("Svc D", Names(objClient.GET_LIST("Location", intClerk)))
        Assert.Contains("Svc A", Names(objClient.GET_LIST("Location", intClerk)))
        ' With no record given (0), the count covers all five "Svc" rows for the admin, and four
        ' for the clerk, who cannot see Svc D.
        Assert.Equal(5, objClient.GET_COUNT("Location", intAdmin, "Name", True, 2, "Svc", 0))
        Assert.Equal(4, objClient.GET_COUNT("Location", intClerk, "Name", True, 2, "Svc", 0))
        ' Counting forward from record 84 (Svc B) in name order leaves C, D and E, so the answer
        ' is 3.
        Assert.Equal(3, objClient.GET_COUNT("Location", intAdmin, "Name", True, 2, "Svc", 84))

        ' Pages of two in name order: from the first row, after a record, before it, the last.
        Dim intFirstRow As Integer = 0
        Dim strSort As String = ""
        ' Both intFirstRow and strSort are ByRef and come back filled in; the sort returned is the
        ' search field followed by ID.
        Assert.Equal("Svc A,Svc B", Names(objClient.GET_PAGE2("Location", intAdmin, "Name", True, 2, 5, intFirstRow, "Svc", 0, strSort, False, False)))
        Assert.Equal("Name,ID", strSort)
        ' Forward from record 84 (B), the page is C and D, and intFirstRow comes back as 2, C's
        ' zero-based position in A, B, C, D, E.
        Assert.Equal("Svc C,Svc D", Names(objClient.GET_PAGE2("Location", intAdmin, "Name", True, 2, 5, intFirstRow, "Svc", 84, strSort, False, False)))
        Assert.Equal(2, intFirstRow)
        ' Backward from record 81 (C), the page is the two names before it.
        Assert.Equal("Svc A,Svc B", Names(objClient.GET_PAGE2("Location", intAdmin, "Name", False, 2, 5, intFirstRow, "Svc", 81, strSort, False, False)))
        ' Backward with no record gives the last page, D and E, which starts at position 3.
        Assert.Equal("Svc D,Svc E", Names(objClient.GET_PAGE2("Location", intAdmin, "Name", False, 2, 5, intFirstRow, "Svc", 0, strSort, False, False)))
        Assert.Equal(3, intFirstRow)
        ' The previous call left 3 in intFirstRow, so it is reset before an unrelated page is
        ' asked for.
        intFirstRow = 0
        ' With blnEqualTo set, the filter matches "Svc C" exactly, so the other "Svc" names drop
        ' out.
        Assert.Equal("Svc C", Names(objClient.GET_PAGE2("Location", intAdmin, "Name", True, 2, 5, intFirstRow, "Svc C", 0, strSort, False, True)))

        ' GET_LIST refuses an unknown table with a SOAP fault, while HAS_TABLE_ACCESS below
        ' answers False for one.
        Assert.Contains("no access", Assert.Throws(Of SoapException)(Function() objClient.GET_LIST("NoSuchTable", intAdmin)).Message)
    End Sub

    <Fact>
    Public Sub TableAndMethodAccessFollowTheProfile()
        ' The viewer is inserted without a security group.
        m_objDatabase.ExecuteSQL("INSERT INTO UserProfile (UserName, Password, Name, Language) VALUES ('svcviewer', 'svcviewer', 'Viewer', 1)")
        Dim objClient As ErrorReporterClient = Client("admin", "tormevel", "drm")
        Dim intAdmin As Integer = ProfileID("admin")
        Dim intViewer As Integer = ProfileID("svcviewer")

        Assert.True(objClient.HAS_TABLE_ACCESS(intAdmin, "Person"))
        Assert.False(objClient.HAS_TABLE_ACCESS(intAdmin, "NoSuchTable"))
        Assert.True(objClient.HAS_TABLEMETHOD_ACCESS(intAdmin, "Person", clsDBConstants.Methods.cADD))
        ' The admin holds cADD on Person but not cMOVE, so access is granted method by method.
        Assert.False(objClient.HAS_TABLEMETHOD_ACCESS(intAdmin, "Person", clsDBConstants.Methods.cMOVE))
        ' A profile without a security group holds no method.
        Assert.False(objClient.HAS_TABLEMETHOD_ACCESS(intViewer, "Person", clsDBConstants.Methods.cADD))
    End Sub

    <Fact>
    Public Sub ClientVersionsAreComparedPartByPart()
        Dim objClient As ErrorReporterClient = Client("admin", "tormevel", "drm")
        ' The version of the assembly holding ErrorReporter is used, so the first check compares
        ' equal versions.
        Dim strVersion As String = GetType(ErrorReporter).Assembly.GetName().Version.ToString
        Dim strMessage As String = ""
        Assert.True(objClient.CAN_WORK_WITH_K1(strVersion, 1, strMessage))
        Assert.True(objClient.CAN_WORK_WITH_K1("99.0", 1, strMessage))
        ' This version is refused, and the reason comes back through the ByRef strMessage.
        Assert.False(objClient.CAN_WORK_WITH_K1("0.9.99", 1, strMessage))
        Assert.Contains("older", strMessage)
        ' The client version alone is accepted, but a database version of 2 still refuses the
        ' call, with a message naming the database version.
        Assert.False(objClient.CAN_WORK_WITH_K1(strVersion, 2, strMessage))
        Assert.Contains("Database version", strMessage)
    End Sub

    <Fact>
    Public Sub LicenceGatedWarningIsRefused()
        ' No licence reader can be had, so no RecCapture licence is held and no warning is sent.
        Assert.False(Client("admin", "tormevel", "capture queue processor").RECCAPTURE_EMAIL_WARNING("90", 1000, "2026-01-01", 100, "C-1"))
    End Sub

End Class

''' <summary>The client proxy of ErrorReporter's methods, as a client's generated proxy is.</summary>
<WebServiceBinding(Name:="ErrorReporterSoap", [Namespace]:=ErrorReporterClient.cNAMESPACE)>
Public Class ErrorReporterClient
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    ''' <summary>
    ''' The service's namespace; it prefixes every SOAPAction below and qualifies the request and
    ''' response elements.
    ''' </summary>
    Public Const cNAMESPACE As String = "http://localhost/TORMEVEL/ErrorReporter"

    ''' <summary>
    ''' The action sent here is the SOAPAction header that ServiceHost records and Resend repeats.
    ''' </summary>
    <SoapDocumentMethod(cNAMESPACE & "/REPORT_ERROR", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function REPORT_ERROR(ByVal strProgramName As String, ByVal strFunctionName As String, ByVal strErrorMessage As String, ByVal strStackTrace As String) As Boolean
        ' Invoke returns an object array whose element 0 holds the return value.
        Return CBool(Invoke("REPORT_ERROR", New Object() {strProgramName, strFunctionName, strErrorMessage, strStackTrace})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GET_LIST", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GET_LIST(ByVal strTableName As String, ByVal intProfileID As Integer) As DataSet
        Return CType(Invoke("GET_LIST", New Object() {strTableName, intProfileID})(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GET_COUNT", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GET_COUNT(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer) As Integer
        Return CInt(Invoke("GET_COUNT", New Object() {strTableName, intProfileID, strSearchField, blnForward, intPageSize, strFilterValue, intRecordID})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GET_PAGE2", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GET_PAGE2(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, _
     ByVal intRecordCount As Integer, ByRef intFirstRow As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByRef strSort As String, ByVal blnSortDate As Boolean, ByVal blnEqualTo As Boolean) As DataSet
        ' ByRef values go in among the ordinary parameters. The result array holds the return
        ' value at 0, then the ByRef values in declaration order, so intFirstRow comes back at 1
        ' and strSort at 2.
        Dim arrResults() As Object = Invoke("GET_PAGE2", New Object() {strTableName, intProfileID, strSearchField, blnForward, intPageSize, intRecordCount, intFirstRow, strFilterValue, intRecordID, strSort, blnSortDate, blnEqualTo})
        intFirstRow = CInt(arrResults(1))
        strSort = CStr(arrResults(2))
        Return CType(arrResults(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/HAS_TABLE_ACCESS", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function HAS_TABLE_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String) As Boolean
        Return CBool(Invoke("HAS_TABLE_ACCESS", New Object() {intProfileID, strTableName})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/HAS_TABLEMETHOD_ACCESS", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function HAS_TABLEMETHOD_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String, ByVal eMethod As clsDBConstants.Methods) As Boolean
        ' The enum value travels in the message and is read back as a clsDBConstants.Methods value
        ' on the service side.
        Return CBool(Invoke("HAS_TABLEMETHOD_ACCESS", New Object() {intProfileID, strTableName, eMethod})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/CAN_WORK_WITH_K1", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function CAN_WORK_WITH_K1(ByVal strK1Version As String, ByVal dblDBVersion As Double, ByRef strErrorMessage As String) As Boolean
        ' strErrorMessage is sent as the third parameter and read back at index 1, after the
        ' Boolean result.
        Dim arrResults() As Object = Invoke("CAN_WORK_WITH_K1", New Object() {strK1Version, dblDBVersion, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/RECCAPTURE_EMAIL_WARNING", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function RECCAPTURE_EMAIL_WARNING(ByVal strPercentage As String, ByVal intDocsLastPurchased As Integer, ByVal strOrderDate As String, ByVal intDocsRemaining As Integer, ByVal strCustomerNumber As String) As Boolean
        Return CBool(Invoke("RECCAPTURE_EMAIL_WARNING", New Object() {strPercentage, intDocsLastPurchased, strOrderDate, intDocsRemaining, strCustomerNumber})(0))
    End Function

End Class
