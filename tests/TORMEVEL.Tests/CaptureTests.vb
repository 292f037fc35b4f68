' **************************************************************************
'	CaptureTests : the RecCapture service as its configuration tool, agents
'	and queue processor call it (signed, naming themselves), answered in
'	this process as the web host answers them.
' **************************************************************************
<Collection("Database")>
Public Class CaptureTests
    Implements IDisposable

    ''' <summary>
    ''' Opened from the fixture's connection string and also assigned to gobjDatabase; the tests
    ''' query it directly to check rows that the service wrote.
    ''' </summary>
    Private ReadOnly m_objDatabase As clsDatabaseBase
    ''' <summary>
    ''' Hosts only the Capture service in this process; Dispose releases it after each test.
    ''' </summary>
    Private ReadOnly m_objHost As ServiceHost

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        gobjDatabase = m_objDatabase
        m_objHost = New ServiceHost(GetType(Capture))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objHost.Dispose()
    End Sub

    ''' <summary>A client signed by the admin that names itself strClient.</summary>
    Private Function Client(ByVal strClient As String) As CaptureClient
        ' Every client here is signed by the admin, so only the name differs, and the service
        ' accepts or refuses a call by that name, as 'gem' shows.
        Return m_objHost.AdminClient(Of CaptureClient)("Capture.asmx", strClient)
    End Function

    ''' <summary>
    ''' The configuration tool creates an agent, extension, filter and rule, links them and reads
    ''' them back, then deletes them to show what each deletion takes with it.
    ''' </summary>
    <Fact>
    Public Sub ConfigurationItemsAreAddedReadUpdatedAndDeleted()
        Dim objTool As CaptureClient = Client(WebService.clsWebServiceBase.WebServiceClients.cCAPTURE_CONFIGTOOL)
        Dim strError As String = ""
        ' An unknown client name is refused with a SoapException whose message says it could not
        ' be validated, before any agent exists.
        Assert.Contains("could not be validated", Assert.Throws(Of SoapException)(Function() Client("gem").REGISTER_AGENT("pc1", 1, 1, "c:\w", strError)).Message)

        ' Returns the new agent's ID, or a value not above 0 with strError set.
        Dim intAgent As Integer = objTool.REGISTER_AGENT("scanner-pc", 8080, 30, "/work", strError)
        Assert.True(intAgent > 0, strError)
        ' Looks the agent up by machine name and answers its ID; after the agent is removed, the
        ' same lookup answers 0.
        Assert.Equal(intAgent, objTool.DOES_AGENT_EXIST("scanner-pc", strError))
        ' Overwrites the port with 9090, EAT with 60, mode with BOTH, connections with 4 and the
        ' working directory; GET_AGENT's first table then holds the agent as one row.
        Assert.True(objTool.UPDATE_AGENT(intAgent, 9090, 60, Capture.enumAgentMode.BOTH, 4, "/capture", strError))
        Dim objAgent As DataRow = objTool.GET_AGENT(intAgent, strError).Tables(0).Rows(0)
        Assert.Equal(9090, CInt(objAgent("Port")))
        Assert.Equal("/capture", objAgent("WorkingDirectory"))

        ' The extension's ID is what the filter refers to, and GET_AGENT_FILTERS later reports it
        ' as ExtensionID.
        Dim intExtension As Integer = objTool.ADD_EXTENSION("pdf", "~*", strError)
        ' Watches /scans for that extension with initial sweep on, always sweep off and
        ' subdirectories on, no exclusions, and status NEW.
        Dim intFilter As Integer = objTool.ADD_FILTER(intAgent, "/scans", intExtension, True, False, True, "", 0, Capture.enumFilterStatus.NEW, strError)
        ' A rule with every match, duplicate and abstract option set to NONE, taking the external
        ' ID from the file name.
        Dim intRule As Integer = objTool.ADD_RULE("Invoices", "Scanned invoices", Capture.NoMatchType.NONE, 0, 0, "", Capture.MatchType.NONE, 0, 0, Capture.EDOCDuplicate.NONE, _
         Capture.AbstractType.NONE, 0, "", False, Capture.ExternalIDType.FILENAME, "", 0, 0, False, strError)
        ' Links the filter to the rule at rank 1; GET_FILTER_RULES then returns the rule's ID as
        ' RuleID.
        Assert.True(objTool.INSERT_FILTER_RULES(intFilter, intRule, 1, strError))
        Assert.Equal(intExtension, CInt(objTool.GET_AGENT_FILTERS(intAgent, strError).Tables(0).Rows(0)("ExtensionID")))
        Assert.Equal(intRule, CInt(objTool.GET_FILTER_RULES(intFilter, strError).Tables(0).Rows(0)("RuleID")))

        ' A rule goes with its links to filters; an agent with its filters.
        Assert.True(objTool.DELETE_RULE(intRule, strError))
        Assert.Equal(0, objTool.GET_FILTER_RULES(intFilter, strError).Tables(0).Rows.Count)
        ' Unregistering the agent also removes its filters.
        Assert.True(objTool.UNREGISTER_AGENT(intAgent, strError))
        Assert.Equal(0, objTool.GET_AGENT_FILTERS(intAgent, strError).Tables(0).Rows.Count)
        Assert.Equal(0, objTool.DOES_AGENT_EXIST("scanner-pc", strError))
        ' An update to a removed agent answers False, and strError mentions no row.
        Assert.False(objTool.UPDATE_AGENT(intAgent, 1, 1, Capture.enumAgentMode.NONE, 1, "", strError))
        Assert.Contains("no row", strError)
    End Sub

    ''' <summary>
    ''' An agent uploads a file in two pieces and queues it; the queue processor then saves the same
    ''' upload as a document.
    ''' </summary>
    <Fact>
    Public Sub FileSentInChunksIsQueuedAndSavedAsADocument()
        Dim objAgent As CaptureClient = Client(WebService.clsWebServiceBase.WebServiceClients.cCAPTURE_AGENT)
        ' Read from UserProfile by name; Rows(0) throws if no admin profile exists.
        Dim intAdmin As Integer = CInt(m_objDatabase.GetDataTableBySQL("SELECT ID FROM UserProfile WHERE UserName = 'admin'").Rows(0)(0))
        Dim strError As String = ""
        ' SEND_FILE and APPEND_TO_FILE share the session key 'capture-session', which the queue
        ' entry and the later save both use.
        Assert.True(objAgent.SEND_FILE("scan.txt", "text/plain", 10, Text.Encoding.ASCII.GetBytes("first "), intAdmin, Date.Now, "/scans", "capture-session"))
        Assert.True(objAgent.APPEND_TO_FILE(Text.Encoding.ASCII.GetBytes("second"), intAdmin, "capture-session"))
        ' Filter 0 and offset 0; returns the CaptureQueue row ID, and that row keeps the file name
        ' given to SEND_FILE.
        Dim intQueued As Integer = objAgent.SAVE_UPLOADED_FILE2(0, 0, Date.Now, "capture-session", strError)
        Assert.True(intQueued > 0, strError)
        Assert.Equal("scan.txt", m_objDatabase.GetDataTableBySQL("SELECT FileName FROM CaptureQueue WHERE ID = " & intQueued).Rows(0)(0))

        ' Queuing left the upload in place: the processor's save under the same session key finds
        ' both pieces and stores them with DOC-1 as given.
        Dim intEDOC As Integer = Client(WebService.clsWebServiceBase.WebServiceClients.cCAPTURE_QUEUE_PROCESSOR).SAVE_UPLOADED_FILE(0, "DOC-1", 0, 0, "", 0, intAdmin, False, "capture-session", strError, "RecCapture")
        Assert.True(intEDOC > 0, strError)
        ' The row carries the joined bytes, the uploaded file name and the external ID passed to
        ' the save.
        Dim objEDOC As DataRow = m_objDatabase.GetDataTableBySQL("SELECT * FROM tblEDOC WHERE ID = " & intEDOC).Rows(0)
        Assert.Equal("first second", Text.Encoding.ASCII.GetString(CType(objEDOC("Image"), Byte())))
        Assert.Equal("scan.txt", objEDOC("FileName"))
        Assert.Equal("DOC-1", objEDOC("ExternalID"))
    End Sub

    ''' <summary>
    ''' Licence calls from an agent when no licence can be read.
    ''' </summary>
    <Fact>
    Public Sub LicenceCallsAnswerTheRefusal()
        Dim objAgent As CaptureClient = Client(WebService.clsWebServiceBase.WebServiceClients.cCAPTURE_AGENT)
        Dim strSecurity As String = ""
        Dim strMessage As String = ""
        ' Returns 0 and sets the warning to the no-licence-reader constant; strSecurity is sent
        ' empty.
        Assert.Equal(0, objAgent.REGISTER_USER(clsSystemLicenceInfo.cRECCAPTURE, clsSystemFiles.cstrLICENCE_FILE_CAPTURE, "RecCapture", strSecurity, strMessage))
        Assert.Equal(clsLicenceReaderWriterBase.cstrNO_LICENCE_READER, strMessage)
        ' A refresh reports the Expired status, compared as its Integer value because the client
        ' returns an Integer.
        Assert.Equal(CInt(Capture.enumLicenseStatus.Expired), objAgent.REFRESH_LICENSE())
        Dim intRemaining, intDocs As Integer
        ' Returns False with a message mentioning no licence; the two counts are sent as 0.
        Assert.False(objAgent.GET_LICENSE_INFO(intRemaining, intDocs, strMessage))
        Assert.Contains("no licence", strMessage)
    End Sub

End Class

''' <summary>
''' Proxy for the Capture service, built the same way as ButtonClient: Invoke by method name, return
''' value at element 0, and ByRef arguments after it in order.
''' </summary>
<WebServiceBinding(Name:="CaptureSoap", [Namespace]:=CaptureClient.cNAMESPACE)>
Public Class CaptureClient
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    ''' <summary>
    ''' Qualifies the binding, every SOAP action and the request and response elements.
    ''' </summary>
    Public Const cNAMESPACE As String = "http://tempuri.org/TORMEVEL/Capture"

    <SoapDocumentMethod(cNAMESPACE & "/REGISTER_AGENT", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function REGISTER_AGENT(ByVal strMachineName As String, ByVal intPort As Integer, ByVal intEAT As Integer, ByVal strWorkingDirectory As String, ByRef strErrorMessage As String) As Integer
        Dim arrResults() As Object = Invoke("REGISTER_AGENT", New Object() {strMachineName, intPort, intEAT, strWorkingDirectory, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CInt(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/DOES_AGENT_EXIST", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function DOES_AGENT_EXIST(ByVal strMachineName As String, ByRef strErrorMessage As String) As Integer
        Dim arrResults() As Object = Invoke("DOES_AGENT_EXIST", New Object() {strMachineName, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CInt(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/UPDATE_AGENT", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function UPDATE_AGENT(ByVal intID As Integer, ByVal intPort As Integer, ByVal intEAT As Integer, ByVal eMode As Capture.enumAgentMode, ByVal intMaxConnections As Integer, ByVal strWorkingDirectory As String, ByRef strErrorMessage As String) As Boolean
        Dim arrResults() As Object = Invoke("UPDATE_AGENT", New Object() {intID, intPort, intEAT, eMode, intMaxConnections, strWorkingDirectory, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GET_AGENT", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GET_AGENT(ByVal intAgentID As Integer, ByRef strErrorMessage As String) As DataSet
        Dim arrResults() As Object = Invoke("GET_AGENT", New Object() {intAgentID, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CType(arrResults(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GET_AGENT_FILTERS", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GET_AGENT_FILTERS(ByVal intAgentID As Integer, ByRef strErrorMessage As String) As DataSet
        Dim arrResults() As Object = Invoke("GET_AGENT_FILTERS", New Object() {intAgentID, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CType(arrResults(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/UNREGISTER_AGENT", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function UNREGISTER_AGENT(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
        Dim arrResults() As Object = Invoke("UNREGISTER_AGENT", New Object() {intID, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/ADD_EXTENSION", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function ADD_EXTENSION(ByVal strExtension As String, ByVal strExcludeString As String, ByRef strErrorMessage As String) As Integer
        Dim arrResults() As Object = Invoke("ADD_EXTENSION", New Object() {strExtension, strExcludeString, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CInt(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/ADD_FILTER", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function ADD_FILTER(ByVal intAgentID As Integer, ByVal strMonitoredDirectory As String, ByVal intExtensionID As Integer, ByVal blnInitialSweep As Boolean, ByVal blnAlwaysSweep As Boolean, _
     ByVal blnSubDir As Boolean, ByVal strExcludeString As String, ByVal eExcludeAttributes As Integer, ByVal eStatus As Capture.enumFilterStatus, ByRef strErrorMessage As String) As Integer
        ' Ten arguments with strErrorMessage last; its new value comes back at element 1.
        Dim arrResults() As Object = Invoke("ADD_FILTER", New Object() {intAgentID, strMonitoredDirectory, intExtensionID, blnInitialSweep, blnAlwaysSweep, blnSubDir, strExcludeString, eExcludeAttributes, eStatus, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CInt(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/ADD_RULE", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function ADD_RULE(ByVal strRuleName As String, ByVal strDescription As String, ByVal eNoMatchType As Capture.NoMatchType, ByVal intNoMatchSecurityID As Integer, _
     ByVal intNoMatchMDPID As Integer, ByVal strNoMatchCloneExternalID As String, ByVal eMatchType As Capture.MatchType, ByVal intMatchTagID As Integer, ByVal intMatchSecurityID As Integer, _
     ByVal eEDOCDuplicate As Capture.EDOCDuplicate, ByVal eAbstractType As Capture.AbstractType, ByVal intAbstractLength As Integer, ByVal strAbstractText As String, _
     ByVal blnAbstractRemoveStopWords As Boolean, ByVal eExternalIDType As Capture.ExternalIDType, ByVal strCustomExternalID As String, ByVal intEDOCType As Integer, _
     ByVal intDocumentTypeID As Integer, ByVal blnCaptureAll As Boolean, ByRef strErrorMessage As String) As Integer
        ' The 19 rule settings and strErrorMessage must follow the declared parameter order, since
        ' Invoke matches the array to the method's parameters by position.
        Dim arrResults() As Object = Invoke("ADD_RULE", New Object() {strRuleName, strDescription, eNoMatchType, intNoMatchSecurityID, intNoMatchMDPID, strNoMatchCloneExternalID, _
         eMatchType, intMatchTagID, intMatchSecurityID, eEDOCDuplicate, eAbstractType, intAbstractLength, strAbstractText, blnAbstractRemoveStopWords, eExternalIDType, _
         strCustomExternalID, intEDOCType, intDocumentTypeID, blnCaptureAll, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CInt(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/INSERT_FILTER_RULES", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function INSERT_FILTER_RULES(ByVal intFilterID As Integer, ByVal intRuleID As Integer, ByVal intRank As Integer, ByRef strErrorMessage As String) As Boolean
        Dim arrResults() As Object = Invoke("INSERT_FILTER_RULES", New Object() {intFilterID, intRuleID, intRank, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GET_FILTER_RULES", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GET_FILTER_RULES(ByVal intFilterID As Integer, ByRef strErrorMessage As String) As DataSet
        Dim arrResults() As Object = Invoke("GET_FILTER_RULES", New Object() {intFilterID, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CType(arrResults(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/DELETE_RULE", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function DELETE_RULE(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
        Dim arrResults() As Object = Invoke("DELETE_RULE", New Object() {intID, strErrorMessage})
        strErrorMessage = CStr(arrResults(1))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/SEND_FILE", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function SEND_FILE(ByVal strName As String, ByVal strType As String, ByVal intSize As Long, ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal dtFileCreated As Date, ByVal strOriginalPath As String, ByVal strApplicationVar As String) As Boolean
        Return CBool(Invoke("SEND_FILE", New Object() {strName, strType, intSize, arrBytes, intProfileID, dtFileCreated, strOriginalPath, strApplicationVar})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/APPEND_TO_FILE", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function APPEND_TO_FILE(ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal strApplicationVar As String) As Boolean
        Return CBool(Invoke("APPEND_TO_FILE", New Object() {arrBytes, intProfileID, strApplicationVar})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/SAVE_UPLOADED_FILE2", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function SAVE_UPLOADED_FILE2(ByVal intFilterID As Integer, ByVal dblOffset As Double, ByVal dtCreatedDate As DateTime, ByVal strSessionVar As String, ByRef strErrMsg As String) As Integer
        ' Returns the queue row ID; strErrMsg comes back at element 1.
        Dim arrResults() As Object = Invoke("SAVE_UPLOADED_FILE2", New Object() {intFilterID, dblOffset, dtCreatedDate, strSessionVar, strErrMsg})
        strErrMsg = CStr(arrResults(1))
        Return CInt(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/SAVE_UPLOADED_FILE", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function SAVE_UPLOADED_FILE(ByVal intEDOCID As Integer, ByRef strExternalID As String, ByVal intTypeID As Integer, ByVal intMDP As Integer, ByRef strCloneExternalID As String, _
     ByVal intSecurityID As Integer, ByVal intUserProfileID As Integer, ByVal blnIgnoreAutoNumberFormat As Boolean, ByVal strSessionVar As String, ByRef strErrMsg As String, ByVal strCreatedByApplication As String) As Integer
        Dim arrResults() As Object = Invoke("SAVE_UPLOADED_FILE", New Object() {intEDOCID, strExternalID, intTypeID, intMDP, strCloneExternalID, intSecurityID, intUserProfileID, blnIgnoreAutoNumberFormat, strSessionVar, strErrMsg, strCreatedByApplication})
        ' Only element 3 is read back, so strExternalID and strCloneExternalID keep the values the
        ' caller passed, while ButtonClient copies all three.
        strErrMsg = CStr(arrResults(3))
        Return CInt(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/REGISTER_USER", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function REGISTER_USER(ByVal strAppVar As String, ByVal strLicenseFile As String, ByVal strCreatedBy As String, ByRef strNominatedSecurityID As String, ByRef strWarningMessage As String) As Integer
        Dim arrResults() As Object = Invoke("REGISTER_USER", New Object() {strAppVar, strLicenseFile, strCreatedBy, strNominatedSecurityID, strWarningMessage})
        ' Two ByRef outputs: the nominated security ID at element 1 and the warning at element 2.
        strNominatedSecurityID = CStr(arrResults(1))
        strWarningMessage = CStr(arrResults(2))
        Return CInt(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/REFRESH_LICENSE", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function REFRESH_LICENSE() As Integer
        ' An empty argument array, as the method takes no arguments.
        Return CInt(Invoke("REFRESH_LICENSE", New Object() {})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GET_LICENSE_INFO", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GET_LICENSE_INFO(ByRef intTotalRemaining As Integer, ByRef intTotalDocs As Integer, ByRef strMessage As String) As Boolean
        ' All three arguments are ByRef; the counts come back at elements 1 and 2, and the message
        ' at 3.
        Dim arrResults() As Object = Invoke("GET_LICENSE_INFO", New Object() {intTotalRemaining, intTotalDocs, strMessage})
        intTotalRemaining = CInt(arrResults(1))
        intTotalDocs = CInt(arrResults(2))
        strMessage = CStr(arrResults(3))
        Return CBool(arrResults(0))
    End Function

End Class
