' **************************************************************************
'	ButtonTests : the office add-in's service and the smart client's file
'	transfer, called signed as their clients call them and answered in this
'	process as the web host answers them.
' **************************************************************************
<Collection("Database")>
Public Class ButtonTests
    Implements IDisposable

    ''' <summary>
    ''' Opened from the fixture's connection string and also assigned to gobjDatabase, so code
    ''' reading that global works against the same database that the assertions query.
    ''' </summary>
    Private ReadOnly m_objDatabase As clsDatabaseBase
    ''' <summary>
    ''' Hosts the Button, FileUpload and FileDownload services in this process; clients come from
    ''' AdminClient, and Dispose releases the host.
    ''' </summary>
    Private ReadOnly m_objHost As ServiceHost
    ''' <summary>
    ''' Profile IDs looked up by user name in the constructor; Rows(0) throws if the 'admin' or
    ''' 'default' profile is missing, so the database must hold both.
    ''' </summary>
    Private ReadOnly m_intAdmin As Integer
    Private ReadOnly m_intDefault As Integer

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own host and freshly read
    ''' profile IDs; Collection("Database") keeps these tests from running in parallel with the
    ''' others in that collection.
    ''' </summary>
    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        ' Assigned before the host is created, so the global already points at this database by
        ' the time any service is hosted.
        gobjDatabase = m_objDatabase
        m_objHost = New ServiceHost(GetType(WebService.Button), GetType(FileUpload), GetType(FileDownload))
        m_intAdmin = CInt(m_objDatabase.GetDataTableBySQL("SELECT ID FROM UserProfile WHERE UserName = 'admin'").Rows(0)(0))
        m_intDefault = CInt(m_objDatabase.GetDataTableBySQL("SELECT ID FROM UserProfile WHERE UserName = 'default'").Rows(0)(0))
    End Sub

    ''' <summary>
    ''' xUnit calls this after each test; it releases the host built in the constructor.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_objHost.Dispose()
    End Sub

    ''' <summary>
    ''' Reads the stored Image of one tblEDOC row and decodes it as ASCII, so uploads of plain text
    ''' can be compared as strings; a null Image makes the cast throw.
    ''' </summary>
    Private Function Image(ByVal intEDOCID As Integer) As String
        Return Text.Encoding.ASCII.GetString(CType(m_objDatabase.GetDataTableBySQL("SELECT Image FROM tblEDOC WHERE ID = " & intEDOCID).Rows(0)(0), Byte()))
    End Function

    ''' <summary>
    ''' Walks one document through upload, save, checkout by one profile, refusal to another, and a
    ''' new version from the holder that checks it back in.
    ''' </summary>
    <Fact>
    Public Sub DocumentSentInChunksIsSavedCheckedOutAndVersionedByItsHolder()
        ' Signed as the admin; the second argument is the client name the service checks, and
        ' 'button' is accepted where 'gem' is refused in the next test.
        Dim objButton As ButtonClient = m_objHost.AdminClient(Of ButtonClient)("Button.asmx", "button")
        ' Gives metadata profile 1 the external ID that the save below names as its clone source.
        m_objDatabase.ExecuteByValues("UPDATE MetadataProfile SET ExternalID = 'F-90001' WHERE ID = 1", New Object() {}, Nothing)
        ' The declared size 12 is the 6 bytes sent here plus the 6 appended next; both calls use
        ' the session key 'button-session', which ties them to the later save.
        Assert.True(objButton.SEND_FILE("memo.txt", "text/plain", 12, Text.Encoding.ASCII.GetBytes("first "), m_intAdmin, Date.Now, "c:\docs", "button-session"))
        Assert.True(objButton.APPEND_TO_FILE(Text.Encoding.ASCII.GetBytes("second"), m_intAdmin, "button-session"))

        ' Numbered by the documents' format, filed under a clone of folder F-90001's metadata, audited.
        Dim strExternalID As String = ""
        Dim strClone As String = "F-90001"
        Dim strError As String = ""
        ' Saves a new document (ID 0) with an empty external ID, profile 2, clone source F-90001
        ' and the number format honoured; it returns the new ID, or 0 with strError set.
        Dim intEDOC As Integer = objButton.SAVE_UPLOADED_FILE(0, strExternalID, 0, 2, strClone, 0, m_intAdmin, False, "button-session", strError, "Word")
        Assert.True(intEDOC > 0, strError)
        ' The service filled the empty external ID with DOC- and a five-digit sequence and handed
        ' it back through the ByRef argument.
        Assert.Matches("^DOC-\d{5}$", strExternalID)
        Assert.Equal("first second", Image(intEDOC))
        ' Answers 1, the profile whose external ID is F-90001, although 2 was passed, so the clone
        ' source decided where the document was filed.
        Assert.Equal(1, objButton.GET_MDPID(intEDOC, m_intAdmin))
        Assert.Equal(strExternalID, objButton.GET_EDOC_EXTERNALID(intEDOC))
        ' The audit row, found by the new external ID, keeps the application name passed as the
        ' save's last argument.
        Assert.Equal("Word", m_objDatabase.GetDataTableByValues("SELECT CreatedByApplication FROM AuditTrail WHERE ExternalID = @p0", New Object() {strExternalID}).Rows(0)(0))

        ' Checked out by the admin's person: another profile sees who holds it and cannot take it.
        Dim strMessage As String = ""
        ' An empty answer means the checkout was taken; when another profile holds the document,
        ' the answer names the holder instead, as the default profile's attempt below shows.
        Assert.Equal("", objButton.CHECKOUT(intEDOC, m_intAdmin))
        ' The answer depends on who asks: false for the holder's own profile, true for the default
        ' profile, with strMessage naming the holder.
        Assert.False(objButton.IS_CHECKED_OUT(intEDOC, m_intAdmin, strMessage))
        Assert.True(objButton.IS_CHECKED_OUT(intEDOC, m_intDefault, strMessage))
        Assert.Contains("System Administrator", strMessage)
        Assert.Contains("System Administrator", objButton.CHECKOUT(intEDOC, m_intDefault))
        ' Cleared so that the ByRef value sent with the next call is not the previous message.
        strMessage = ""
        ' Searching by file name finds exactly one row for this document in the first table of the
        ' returned DataSet.
        Assert.Single(objButton.DOES_EDOC_EXIST("memo.txt", m_intAdmin, strMessage).Tables(0).Select("ID = " & intEDOC))
        ' A save from the profile that does not hold the checkout is refused with 0, even with the
        ' number format ignored.
        Assert.Equal(0, objButton.SAVE_UPLOADED_FILE(intEDOC, strExternalID, 0, 0, "", 0, m_intDefault, True, "button-session", strError, "Word"))

        ' The holder's new version replaces the file and checks the document in.
        Assert.True(objButton.SEND_FILE("memo.txt", "text/plain", 5, Text.Encoding.ASCII.GetBytes("third"), m_intAdmin, Date.Now, "c:\docs", "button-session"))
        ' The holder's save returns the same document ID, replaces the stored Image with the new
        ' upload and clears the checkout, so the default profile no longer sees it checked out.
        Assert.Equal(intEDOC, objButton.SAVE_UPLOADED_FILE(intEDOC, strExternalID, 0, 0, "", 0, m_intAdmin, True, "button-session", strError, "Word"))
        Assert.Equal("third", Image(intEDOC))
        Assert.False(objButton.IS_CHECKED_OUT(intEDOC, m_intDefault, strMessage))
    End Sub

    ''' <summary>
    ''' Each refusal here is checked by its return value and error text: an external ID off-format,
    ''' an unknown clone source, a save without an upload, an unknown client name and a licence with
    ''' no reader.
    ''' </summary>
    <Fact>
    Public Sub ExternalIDsCloneSourcesClientsAndLicencesAreRefused()
        Dim objButton As ButtonClient = m_objHost.AdminClient(Of ButtonClient)("Button.asmx", "button")
        Dim strError As String = ""
        ' Type 0: 'DOC-00077' fits the five-digit sequence format and passes, while 'DOC-7' fails
        ' and strError quotes the expected pattern.
        Assert.True(objButton.VALIDATE_EDOC_EXTERNALID(0, "DOC-00077", m_intAdmin, strError))
        Assert.False(objButton.VALIDATE_EDOC_EXTERNALID(0, "DOC-7", m_intAdmin, strError))
        Assert.Contains("DOC-[SEQUENCE]", strError)
        ' F-NONE is refused as a clone source for metadata profile 2.
        Assert.False(objButton.VALIDATE_CLONE_EXTERNALID(2, "F-NONE", m_intAdmin, strError))
        ' A save refused for its clone source or for want of an upload takes no document number.
        Dim strExternalID As String = ""
        ' Nothing was uploaded under 'refused-session' either, yet the error names F-NONE, so the
        ' clone source is checked before the upload.
        Assert.Equal(0, objButton.SAVE_UPLOADED_FILE(0, strExternalID, 0, 2, "F-NONE", 0, m_intAdmin, False, "refused-session", strError, "Word"))
        Assert.Contains("F-NONE", strError)
        ' With the clone source empty, the missing upload is what gets reported.
        Assert.Equal(0, objButton.SAVE_UPLOADED_FILE(0, strExternalID, 0, 2, "", 0, m_intAdmin, False, "refused-session", strError, "Word"))
        Assert.Equal("No file has been uploaded.", strError)
        ' Neither refused save wrote a number back into strExternalID.
        Assert.Equal("", strExternalID)
        ' A client naming itself 'gem' is turned away with a SoapException before
        ' GET_EDOC_EXTERNALID answers.
        Assert.Contains("could not be validated", Assert.Throws(Of SoapException)(Function() m_objHost.AdminClient(Of ButtonClient)("Button.asmx", "gem").GET_EDOC_EXTERNALID(1)).Message)

        Dim strWarning As String = ""
        ' With no licence reader available, the call returns no DataSet, and the warning is the
        ' reader constant's text.
        Assert.Null(objButton.REGISTER_USER(clsSystemLicenceInfo.cBUTTON, clsSystemFiles.cstrLICENCE_FILE_BUTTON, "Word", strWarning))
        Assert.Equal(clsLicenceReaderWriterBase.cstrNO_LICENCE_READER, strWarning)
    End Sub

    ''' <summary>
    ''' Uploads pieces for a record field, then reads a stored document back through a temp file in
    ''' 100-byte chunks.
    ''' </summary>
    <Fact>
    Public Sub SmartClientUploadsAFieldsFileAndDownloadsADocumentInChunks()
        ' Both transfer services are reached with an empty client name.
        Dim objUpload As FileUploadClient = m_objHost.AdminClient(Of FileUploadClient)("FileUpload.asmx", "")
        ' Appending before any SendFile for this session and field answers False.
        Assert.False(objUpload.AppendToFile(Text.Encoding.ASCII.GetBytes("x"), "smart-session", "167"))
        ' The strProfileID parameter takes the session key here, and '167' is the field ID; the
        ' declared size 6 is 'abc' plus the 'def' appended next.
        Assert.True(objUpload.SendFile("scan.txt", "text/plain", 6, Text.Encoding.ASCII.GetBytes("abc"), "smart-session", "167", Date.Now, "c:\scans"))
        Assert.True(objUpload.AppendToFile(Text.Encoding.ASCII.GetBytes("def"), "smart-session", "167"))

        ' The session's file for the field, as the record mask takes it.
        Dim objDownload As FileDownloadClient = m_objHost.AdminClient(Of FileDownloadClient)("FileDownload.asmx", "")
        ' The temp file's name joins the session key, field ID and file name with underscores, and
        ' the file holds all 6 bytes of both calls.
        Assert.Equal(6, objDownload.GetFileSize("smart-session_167_scan.txt"))

        Dim intSize As Integer
        ' Copies the Image of tblEDOC row 6 into temp file btn6.svg for the session, answers 'OK'
        ' and returns the file's size through intFileSize.
        Assert.Equal("OK", objDownload.SaveTempFile("tblEDOC", "Image", "btn6.svg", "smart-session", "0", 6, intSize))
        Dim arrStored() As Byte = CType(m_objDatabase.GetDataTableBySQL("SELECT Image FROM tblEDOC WHERE ID = 6").Rows(0)(0), Byte())
        Assert.Equal(arrStored.Length, intSize)
        Dim objRead As New IO.MemoryStream
        ' Chunk indices run from 0 to (size-1)\100: for 250 bytes that is 0, 1 and 2, and each
        ' write uses the returned chunk's own length, so a short last chunk is copied as it comes.
        For intChunk As Integer = 0 To (intSize - 1) \ 100
            Dim arrChunk() As Byte = Nothing
            Assert.True(objDownload.DownloadFile("btn6.svg", "smart-session", arrChunk, intChunk, 100, True))
            objRead.Write(arrChunk, 0, arrChunk.Length)
        Next
        Assert.Equal(arrStored, objRead.ToArray())
        ' DeleteTempFile answers False once the download has run with blnDeleteFile set on every
        ' chunk.
        Assert.False(objDownload.DeleteTempFile("btn6.svg", "smart-session"))
    End Sub

End Class

''' <summary>
''' Proxy for the Button service: each method calls Invoke with the SOAP method name and its
''' arguments in declared order, and the results array holds the return value at 0 followed by each
''' ByRef argument in order.
''' </summary>
<WebServiceBinding(Name:="ButtonSoap", [Namespace]:=ButtonClient.cNAMESPACE)>
Public Class ButtonClient
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    ''' <summary>
    ''' Used for the binding, every SOAP action and the request and response elements, so it must
    ''' equal the service's namespace.
    ''' </summary>
    Public Const cNAMESPACE As String = "http://tempuri.org/K1WS/Button"

    <SoapDocumentMethod(cNAMESPACE & "/SEND_FILE", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function SEND_FILE(ByVal strName As String, ByVal strType As String, ByVal intSize As Long, ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal dtFileCreated As Date, ByVal strOriginalPath As String, ByVal strApplicationVar As String) As Boolean
        ' CBool of element 0, the only result, since this method has no ByRef arguments.
        Return CBool(Invoke("SEND_FILE", New Object() {strName, strType, intSize, arrBytes, intProfileID, dtFileCreated, strOriginalPath, strApplicationVar})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/APPEND_TO_FILE", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function APPEND_TO_FILE(ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal strApplicationVar As String) As Boolean
        Return CBool(Invoke("APPEND_TO_FILE", New Object() {arrBytes, intProfileID, strApplicationVar})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/SAVE_UPLOADED_FILE", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function SAVE_UPLOADED_FILE(ByVal intEDOCID As Integer, ByRef strExternalID As String, ByVal intTypeID As Integer, ByVal intMDP As Integer, ByRef strCloneExternalID As String, _
     ByVal intSecurityID As Integer, ByVal intUserProfileID As Integer, ByVal blnIgnoreAutoNumberFormat As Boolean, ByVal strSessionVar As String, ByRef strErrMsg As String, ByVal strCreatedByApplication As String) As Integer
        ' The ByRef inputs are sent as they stand; their new values come back at elements 1, 2 and
        ' 3 in declaration order.
        Dim arrResults() As Object = Invoke("SAVE_UPLOADED_FILE", New Object() {intEDOCID, strExternalID, intTypeID, intMDP, strCloneExternalID, intSecurityID, intUserProfileID, blnIgnoreAutoNumberFormat, strSessionVar, strErrMsg, strCreatedByApplication})
        strExternalID = CStr(arrResults(1))
        strCloneExternalID = CStr(arrResults(2))
        strErrMsg = CStr(arrResults(3))
        Return CInt(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/DOES_EDOC_EXIST", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function DOES_EDOC_EXIST(ByVal strFileName As String, ByVal intProfileID As Integer, ByRef strCheckedOutMsg As String) As DataSet
        Dim arrResults() As Object = Invoke("DOES_EDOC_EXIST", New Object() {strFileName, intProfileID, strCheckedOutMsg})
        strCheckedOutMsg = CStr(arrResults(1))
        Return CType(arrResults(0), DataSet)
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/CHECKOUT", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function CHECKOUT(ByVal intEDOCID As Integer, ByVal intProfileID As Integer) As String
        Return CStr(Invoke("CHECKOUT", New Object() {intEDOCID, intProfileID})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/IS_CHECKED_OUT", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function IS_CHECKED_OUT(ByVal intEDOCID As Integer, ByVal intProfileID As Integer, ByRef strCheckedOutMsg As String) As Boolean
        Dim arrResults() As Object = Invoke("IS_CHECKED_OUT", New Object() {intEDOCID, intProfileID, strCheckedOutMsg})
        strCheckedOutMsg = CStr(arrResults(1))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GET_EDOC_EXTERNALID", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GET_EDOC_EXTERNALID(ByVal intEDOCID As Integer) As String
        Return CStr(Invoke("GET_EDOC_EXTERNALID", New Object() {intEDOCID})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/VALIDATE_EDOC_EXTERNALID", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function VALIDATE_EDOC_EXTERNALID(ByVal intTypeID As Integer, ByVal strExternalID As String, ByVal intUserProfileID As Integer, ByRef strError As String) As Boolean
        Dim arrResults() As Object = Invoke("VALIDATE_EDOC_EXTERNALID", New Object() {intTypeID, strExternalID, intUserProfileID, strError})
        strError = CStr(arrResults(1))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/VALIDATE_CLONE_EXTERNALID", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function VALIDATE_CLONE_EXTERNALID(ByVal intMDPID As Integer, ByVal strCloneExternalID As String, ByVal intUserProfileID As Integer, ByRef strError As String) As Boolean
        Dim arrResults() As Object = Invoke("VALIDATE_CLONE_EXTERNALID", New Object() {intMDPID, strCloneExternalID, intUserProfileID, strError})
        strError = CStr(arrResults(1))
        Return CBool(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GET_MDPID", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GET_MDPID(ByVal intEDOCID As Integer, ByVal intProfileID As Integer) As Integer
        Return CInt(Invoke("GET_MDPID", New Object() {intEDOCID, intProfileID})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/REGISTER_USER", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function REGISTER_USER(ByVal strAppVar As String, ByVal strLicenseFile As String, ByVal strCreatedBy As String, ByRef strWarningMessage As String) As DataSet
        Dim arrResults() As Object = Invoke("REGISTER_USER", New Object() {strAppVar, strLicenseFile, strCreatedBy, strWarningMessage})
        strWarningMessage = CStr(arrResults(1))
        Return CType(arrResults(0), DataSet)
    End Function

End Class

''' <summary>
''' Proxy for the smart client's upload service, built like ButtonClient but under its own
''' namespace, with the profile and field passed as strings.
''' </summary>
<WebServiceBinding(Name:="FileUploadSoap", [Namespace]:=FileUploadClient.cNAMESPACE)>
Public Class FileUploadClient
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    Public Const cNAMESPACE As String = "http://localhost/TORMEVEL/FileUpload"

    <SoapDocumentMethod(cNAMESPACE & "/SendFile", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function SendFile(ByVal strName As String, ByVal strType As String, ByVal intSize As Integer, ByVal arrBytes() As Byte, ByVal strProfileID As String, ByVal strFieldID As String, ByVal dtFileCreated As Date, ByVal strOriginalPath As String) As Boolean
        Return CBool(Invoke("SendFile", New Object() {strName, strType, intSize, arrBytes, strProfileID, strFieldID, dtFileCreated, strOriginalPath})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/AppendToFile", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function AppendToFile(ByVal arrBytes() As Byte, ByVal strProfileID As String, ByVal strFieldID As String) As Boolean
        Return CBool(Invoke("AppendToFile", New Object() {arrBytes, strProfileID, strFieldID})(0))
    End Function

End Class

''' <summary>
''' Proxy for the download service; only SaveTempFile and DownloadFile have ByRef arguments, and
''' each is read back at element 1.
''' </summary>
<WebServiceBinding(Name:="FileDownloadSoap", [Namespace]:=FileDownloadClient.cNAMESPACE)>
Public Class FileDownloadClient
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    Public Const cNAMESPACE As String = "http://localhost/TORMEVEL/FileDownload"

    <SoapDocumentMethod(cNAMESPACE & "/SaveTempFile", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function SaveTempFile(ByVal strTable As String, ByVal strField As String, ByVal strFileName As String, ByVal strSessionID As String, ByVal strPageIndex As String, ByVal intID As Integer, ByRef intFileSize As Integer) As String
        Dim arrResults() As Object = Invoke("SaveTempFile", New Object() {strTable, strField, strFileName, strSessionID, strPageIndex, intID, intFileSize})
        intFileSize = CInt(arrResults(1))
        Return CStr(arrResults(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/GetFileSize", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GetFileSize(ByVal strTempfile As String) As Integer
        Return CInt(Invoke("GetFileSize", New Object() {strTempfile})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/DeleteTempFile", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function DeleteTempFile(ByVal strTempFile As String, ByVal strSessionID As String) As Boolean
        Return CBool(Invoke("DeleteTempFile", New Object() {strTempFile, strSessionID})(0))
    End Function

    <SoapDocumentMethod(cNAMESPACE & "/DownloadFile", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function DownloadFile(ByVal strTempFile As String, ByVal strSessionID As String, ByRef arrBytes() As Byte, ByVal intChunkIndex As Integer, ByVal intChunkSize As Integer, ByVal blnDeleteFile As Boolean) As Boolean
        ' arrBytes is sent in, as Nothing from the tests, and is replaced by the chunk returned at
        ' element 1.
        Dim arrResults() As Object = Invoke("DownloadFile", New Object() {strTempFile, strSessionID, arrBytes, intChunkIndex, intChunkSize, blnDeleteFile})
        arrBytes = CType(arrResults(1), Byte())
        Return CBool(arrResults(0))
    End Function

End Class
