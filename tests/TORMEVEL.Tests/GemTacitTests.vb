' **************************************************************************
'	GemTacitTests : the GEM and TACIT clients' services, called signed as
'	their clients call them and answered in this process as the web host
'	answers them.
' **************************************************************************
<Collection("Database")>
Public Class GemTacitTests
    Implements IDisposable

    Private ReadOnly m_objDatabase As clsDatabaseBase
    ''' <summary>
    ''' One host per test, built in the constructor and disposed in Dispose, since xUnit creates and
    ''' disposes this class for each test.
    ''' </summary>
    Private ReadOnly m_objHost As ServiceHost

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        ' The services are answered in this process, so the global is set to the same database.
        gobjDatabase = m_objDatabase
        ' The host answers both the GEM and the TACIT service.
        m_objHost = New ServiceHost(GetType(WebService.GEM), GetType(WebService.TACIT))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objHost.Dispose()
    End Sub

    ''' <summary>The parameters as the GEM client sends them: through GEM's own serializer.</summary>
    Private Function Serialized(ByVal ParamArray arrNameValues() As Object) As Byte()()
        ' Reflection reaches GEM's non-public instance method SerializeParameterCollection on a
        ' new GEM, so the bytes are made as the client makes them; the name/value pairs become a
        ' parameter collection first.
        Return CType(GetType(WebService.GEM).GetMethod("SerializeParameterCollection", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
         .Invoke(New WebService.GEM, New Object() {m_objDatabase.ParameterCollection(arrNameValues)}), Byte()())
    End Function

    <Fact>
    Public Sub GemRunsProceduresAndSQLWithItsParametersAndWritesABlob()
        ' The client sends its calls to GEM.asmx through the host.
        Dim objGEM As GEMClient = m_objHost.AdminClient(Of GEMClient)("GEM.asmx", "gem")
        ' SPSys_Get_Item with TableName and ID reads one row: person 1 is the seed System
        ' Administrator.
        Dim dtPerson As DataTable = objGEM.GetDataTable("SPSys_Get_Item", Serialized("TableName", "Person", "ID", 1)).Tables(0)
        Assert.Equal("System Administrator", dtPerson.Rows(0)("Name"))
        ' Kept in a variable because ExecuteProcedure passes it ByRef and replaces it with the
        ' returned parameters, still two.
        Dim arrParameters()() As Byte = Serialized("TacitID", 0, "Visible", True)
        objGEM.ExecuteProcedure("SPTkTacit_Visible", arrParameters)
        Assert.Equal(2, arrParameters.Length)
        ' Writes through ExecuteSQL, then reads the change back through GetDataTableBySQL.
        objGEM.ExecuteSQL("UPDATE Weighting SET Name = 'Urgent' WHERE ID = 2")
        Assert.Equal("Urgent", objGEM.GetDataTableBySQL("SELECT Name FROM Weighting WHERE ID = 2").Tables(0).Rows(0)(0))
        ' A failing statement reaches the client as a SoapException whose message names the
        ' method.
        Assert.Contains("GetDataTableBySQL", Assert.Throws(Of Web.Services.Protocols.SoapException)(Function() objGEM.GetDataTableBySQL("SELECT * FROM NoSuchTable")).Message)

        ' A file uploaded in two parts goes into a record's field.
        Assert.True(objGEM.UploadFile("mail.eml", Text.Encoding.ASCII.GetBytes("From: a"), False))
        ' True appends to the file sent just before under the same name, so the file holds "From:
        ' a@b".
        Assert.True(objGEM.UploadFile("mail.eml", Text.Encoding.ASCII.GetBytes("@b"), True))
        ' Stores the uploaded file in the Image field of tblEDOC row 6; the bytes read back are
        ' the two parts joined.
        objGEM.WriteBlob("tblEDOC", "Image", SqlDbType.Image, 0, 6)
        Assert.Equal("From: a@b", Text.Encoding.ASCII.GetString(CType(m_objDatabase.GetDataTableBySQL("SELECT Image FROM tblEDOC WHERE ID = 6").Rows(0)(0), Byte())))
    End Sub

    <Fact>
    Public Sub SolicitationIsRepliedToQueuedReadAndHidden()
        Dim objTACIT As TACITClient = m_objHost.AdminClient(Of TACITClient)("TACIT.asmx", "tacit")
        Dim intProfileID, intPersonID As Integer
        Dim dtLastLogin, dtNow As Date
        ' A wrong password returns False.
        Assert.False(objTACIT.Login("admin", "wrong", "TACIT", intProfileID, intPersonID, dtLastLogin))
        ' The right login fills the ByRef profile ID, person ID and last login date.
        Assert.True(objTACIT.Login("admin", "tormevel", "TACIT", intProfileID, intPersonID, dtLastLogin))
        Assert.Equal(1, intPersonID)

        ' The new solicitation's ID comes back and must be positive.
        Dim intSolicitation As Integer = objTACIT.CreateSolicitation("Retention of 2019 files?", "", Date.Today.AddDays(14), "", "", "retention", "How long do we keep them?", 0, intPersonID, intProfileID)
        Assert.True(intSolicitation > 0)
        ' Referencing mail list 1 gives the solicitation the two queue rows counted below.
        Assert.True(objTACIT.CreateMailListReference(intSolicitation, 1, intProfileID))
        Dim dtQueue As DataTable = objTACIT.GetTKQueues(intSolicitation).Tables(0)
        Assert.Equal(2, dtQueue.Rows.Count)
        ' Person 2 is the clerk whose queue item the rest of the test follows.
        Dim intClerkQueue As Integer = CInt(dtQueue.Select("PersonID = 2")(0)("QueueID"))

        ' The clerk replies: the reply is listed under the solicitation and the clerk's queue item is replied.
        Dim intReply As Integer = objTACIT.CreateTacitItem("Seven years", 1, Date.Today.AddMonths(6), "Seven years after closing.", intProfileID, intSolicitation, 0, 2, "", "", "", "retention")
        Assert.True(intReply > 0)
        ' True asks the service to use the date; dtNow is filled in by the service.
        Dim dtReplies As DataTable = objTACIT.GetReplies(intProfileID, intSolicitation, True, dtNow).Tables(0)
        ' There is exactly one reply, and its author column holds the clerk's name.
        Assert.Equal("Records Clerk", dtReplies.Rows.Cast(Of DataRow).Single()(WebService.TACIT.cCOL_TACIT_AUTHOR))
        Assert.True(CBool(objTACIT.GetTKQueues(intSolicitation).Tables(0).Select("QueueID = " & intClerkQueue)(0)("Replied")))
        ' The solicitation's reply count column reads 1.
        Assert.Equal(1, CInt(objTACIT.GetSolicitations(intProfileID, False, dtNow).Tables(0).Select("ID = " & intSolicitation)(0)(WebService.TACIT.cCOL_TACIT_REPLIES)))

        ' Marks the clerk's item read and then hides it; both changes are read back from the
        ' queue.
        objTACIT.ChangeTKQueueReadStatus(intClerkQueue, True, intProfileID)
        objTACIT.ChangeTKQueueVisibility(intClerkQueue, False, intProfileID)
        Dim objClerkItem As DataRow = objTACIT.GetTKQueues(intSolicitation).Tables(0).Select("QueueID = " & intClerkQueue)(0)
        Assert.True(CBool(objClerkItem("isRead")))
        Assert.False(CBool(objClerkItem("IsVisible")))
        ' Once the reply is hidden, GetReplies returns no rows for the solicitation.
        objTACIT.ChangeTacitVisibility(intReply, False, intProfileID)
        Assert.Equal(0, objTACIT.GetReplies(intProfileID, intSolicitation, False, dtNow).Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub LicenceCallsOfBothServicesAnswerTheRefusal()
        ' The ByRef arguments start with values, an empty message and 5 mailboxes, so the checks
        ' show the services overwrite them.
        Dim strMessage As String = ""
        Dim intMailboxes As Integer = 5
        Dim objGEM As GEMClient = m_objHost.AdminClient(Of GEMClient)("GEM.asmx", "gem")
        ' With no licence reader, validation fails and the message is the no-reader constant.
        Assert.False(objGEM.ValidateLicence(clsSystemFiles.cstrLICENCE_FILE_GEM, clsSystemLicenceInfo.cGEM, strMessage))
        Assert.Equal(clsLicenceReaderWriterBase.cstrNO_LICENCE_READER, strMessage)
        Assert.False(objGEM.CheckLicenceMailboxes(clsSystemLicenceInfo.cGEM, intMailboxes, strMessage))
        ' The mailbox count comes back as 0, replacing 5.
        Assert.Equal(0, intMailboxes)
        ' Reset so the TACIT call shows its own message.
        strMessage = ""
        ' RegisterUser is refused for the same reason.
        Assert.False(m_objHost.AdminClient(Of TACITClient)("TACIT.asmx", "tacit").RegisterUser(clsSystemLicenceInfo.cTACIT, clsSystemFiles.cstrLICENCE_FILE_TACIT, "TACIT", strMessage, 1))
        Assert.Equal(clsLicenceReaderWriterBase.cstrNO_LICENCE_READER, strMessage)
    End Sub

End Class

''' <summary>
''' SOAP proxy for GEM: each method passes its arguments to Invoke in declared order and reads the
''' results array, where index 0 is the return value and the ByRef arguments follow in order.
''' </summary>
<WebServiceBinding(Name:="GEMSoap", [Namespace]:=GEMClient.cNAMESPACE)>
Public Class GEMClient
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    ''' <summary>
    ''' Used in every SOAP action and in the request and response namespaces, so it must match the
    ''' service's namespace.
    ''' </summary>
    Public Const cNAMESPACE As String = "http://localhost/TORMEVEL/GEM"

    <SoapDocumentMethod(cNAMESPACE & "/ValidateLicence", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function ValidateLicence(ByVal strLicenceFile As String, ByVal strApplicationVariable As String, ByRef strErrorMessage As String) As Boolean
        ' strErrorMessage is sent as well as received; its new value is result 1.
        Dim arrResults() As Object = Invoke("ValidateLicence", New Object() {strLicenceFile, strApplicationVariable, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/CheckLicenceMailboxes", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function CheckLicenceMailboxes(ByVal strApplicationVariable As String, ByRef intNumberOfMailBoxes As Integer, ByRef strErrorMessage As String) As Boolean
        ' Results 1 and 2 are the mailbox count and the message, in parameter order.
        Dim arrResults() As Object = Invoke("CheckLicenceMailboxes", New Object() {strApplicationVariable, intNumberOfMailBoxes, strErrorMessage})
        intNumberOfMailBoxes = CInt(arrResults(1))
        strErrorMessage = CStr(arrResults(2))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/ExecuteProcedure", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Sub ExecuteProcedure(ByVal strStoredProcedure As String, ByRef arrParameters()() As Byte)
        ' The returned parameter array replaces the caller's, which is why the argument is ByRef.
        arrParameters = CType(Invoke("ExecuteProcedure", New Object() {strStoredProcedure, arrParameters})(0), Byte()())
    End Sub

    <SoapDocumentMethod(cNAMESPACE & "/ExecuteSQL", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Sub ExecuteSQL(ByVal strSQL As String)
        Invoke("ExecuteSQL", New Object() {strSQL})
    End Sub

    <SoapDocumentMethod(cNAMESPACE & "/GetDataTable", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GetDataTable(ByVal strStoredProcedure As String, ByVal arrParameters()() As Byte) As DataSet
        ' The rows come back as a DataSet; the tests take Tables(0).
        Return CType(Invoke("GetDataTable", New Object() {strStoredProcedure, arrParameters})(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GetDataTableBySQL", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GetDataTableBySQL(ByVal strSQL As String) As DataSet
        Return CType(Invoke("GetDataTableBySQL", New Object() {strSQL})(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/UploadFile", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function UploadFile(ByVal strName As String, ByVal arrBytes() As Byte, ByVal blnAppend As Boolean) As Boolean
        ' blnAppend True adds to the file sent before under the same name, as the two-part upload
        ' shows.
        Return CBool(Invoke("UploadFile", New Object() {strName, arrBytes, blnAppend})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/WriteBlob", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Sub WriteBlob(ByVal strTableName As String, ByVal strFieldName As String, ByVal intDataType As SqlDbType, ByVal intDataLength As Integer, ByVal intID As Integer)
        ' WriteBlob names no file; in the tests it stores the file uploaded just before.
        Invoke("WriteBlob", New Object() {strTableName, strFieldName, intDataType, intDataLength, intID})
    End Sub

End Class

''' <summary>
''' Same pattern as GEMClient, for the TACIT service.
''' </summary>
<WebServiceBinding(Name:="TACITSoap", [Namespace]:=TACITClient.cNAMESPACE)>
Public Class TACITClient
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    Public Const cNAMESPACE As String = "http://localhost/TORMEVEL/TACIT"

    <SoapDocumentMethod(cNAMESPACE & "/Login", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function Login(ByVal strUser As String, ByVal strPassword As String, ByVal strCreatedBy As String, ByRef intProfileID As Integer, ByRef intPersonID As Integer, ByRef dtLastLogin As Date) As Boolean
        ' Results 1 to 3 are the profile ID, the person ID and the last login date.
        Dim arrResults() As Object = Invoke("Login", New Object() {strUser, strPassword, strCreatedBy, intProfileID, intPersonID, dtLastLogin})
        intProfileID = CInt(arrResults(1))
        intPersonID = CInt(arrResults(2))
        dtLastLogin = CDate(arrResults(3))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/RegisterUser", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function RegisterUser(ByVal strAppVar As String, ByVal strLicenseFile As String, ByVal strCreatedBy As String, ByRef strWarningMessage As String, ByVal intProfileID As Integer) As Boolean
        Dim arrResults() As Object = Invoke("RegisterUser", New Object() {strAppVar, strLicenseFile, strCreatedBy, strWarningMessage, intProfileID})
        ' The warning message is result 1; the profile ID is only sent.
        strWarningMessage = CStr(arrResults(1))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GetSolicitations", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GetSolicitations(ByVal intProfileID As Integer, ByVal blnUseDate As Boolean, ByRef dtNow As Date) As DataSet
        Dim arrResults() As Object = Invoke("GetSolicitations", New Object() {intProfileID, blnUseDate, dtNow})
        ' Result 1 replaces dtNow with the value the service sends back.
        dtNow = CDate(arrResults(1))
        Return CType(arrResults(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/CreateSolicitation", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function CreateSolicitation(ByVal strSubject As String, ByVal strPeople As String, ByVal dtCurrency As Date, ByVal strOrganizations As String, ByVal strProducts As String, _
     ByVal strKeywords As String, ByVal strQuestion As String, ByVal intSecurityID As Integer, ByVal intPersonID As Integer, ByVal intProfileID As Integer) As Integer
        ' Returns the new solicitation's ID.
        Return CInt(Invoke("CreateSolicitation", New Object() {strSubject, strPeople, dtCurrency, strOrganizations, strProducts, strKeywords, strQuestion, intSecurityID, intPersonID, intProfileID})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GetReplies", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GetReplies(ByVal intProfileID As Integer, ByVal intSolicitationID As Integer, ByVal blnUseDate As Boolean, ByRef dtNow As Date) As DataSet
        Dim arrResults() As Object = Invoke("GetReplies", New Object() {intProfileID, intSolicitationID, blnUseDate, dtNow})
        ' As in GetSolicitations, result 1 replaces dtNow.
        dtNow = CDate(arrResults(1))
        Return CType(arrResults(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/CreateTacitItem", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function CreateTacitItem(ByVal strSubject As String, ByVal intWeightID As Integer, ByVal dtCurrency As Date, ByVal strQuestion As String, ByVal intProfileID As Integer, _
     ByVal intSolicitationID As Integer, ByVal intSecurityID As Integer, ByVal intPersonID As Integer, ByVal strPeople As String, ByVal strOrganizations As String, _
     ByVal strProducts As String, ByVal strKeywords As String) As Integer
        ' Returns the new item's ID; the arguments go in the declared order, which the service
        ' must share.
        Return CInt(Invoke("CreateTacitItem", New Object() {strSubject, intWeightID, dtCurrency, strQuestion, intProfileID, intSolicitationID, intSecurityID, intPersonID, strPeople, _
         strOrganizations, strProducts, strKeywords})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/ChangeTacitVisibility", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Sub ChangeTacitVisibility(ByVal intTacitID As Integer, ByVal blnVisible As Boolean, ByVal intProfileID As Integer)
        Invoke("ChangeTacitVisibility", New Object() {intTacitID, blnVisible, intProfileID})
    End Sub

    <SoapDocumentMethod(cNAMESPACE & "/CreateMailListReference", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function CreateMailListReference(ByVal intSolicitationID As Integer, ByVal intMailListID As Integer, ByVal intProfileID As Integer) As Boolean
        Return CBool(Invoke("CreateMailListReference", New Object() {intSolicitationID, intMailListID, intProfileID})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GetTKQueues", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GetTKQueues(ByVal intSolicitationID As Integer) As DataSet
        ' One DataSet of queue rows for the solicitation, read by the tests for QueueID, PersonID,
        ' Replied, isRead and IsVisible.
        Return CType(Invoke("GetTKQueues", New Object() {intSolicitationID})(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/ChangeTKQueueReadStatus", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Sub ChangeTKQueueReadStatus(ByVal intQueueID As Integer, ByVal blnIsRead As Boolean, ByVal intProfileID As Integer)
        Invoke("ChangeTKQueueReadStatus", New Object() {intQueueID, blnIsRead, intProfileID})
    End Sub

    <SoapDocumentMethod(cNAMESPACE & "/ChangeTKQueueVisibility", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Sub ChangeTKQueueVisibility(ByVal intQueueID As Integer, ByVal blnVisible As Boolean, ByVal intProfileID As Integer)
        Invoke("ChangeTKQueueVisibility", New Object() {intQueueID, blnVisible, intProfileID})
    End Sub

End Class
