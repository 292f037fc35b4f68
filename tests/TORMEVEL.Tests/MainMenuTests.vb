
' **************************************************************************
'	MainMenuTests : the barcode menu (MainMenu) taking a scanner's
'	transaction file and processing each type of transaction against file
'	folders, documents, boxes, officers and locations of the stand-in
'	database.
' **************************************************************************
<Collection("Database")>
Public Class MainMenuTests

    Private ReadOnly m_objDatabase As clsDatabaseBase
    Private m_objSession As SessionState.IHttpSessionState

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        gobjDatabase = m_objDatabase
    End Sub

    ''' <summary>The menu on a request of its own (posting the transactions when given), for the admin, with the controls of its markup.</summary>
    Private Function OpenMenu(Optional ByVal strTransactions As String = Nothing) As MainMenu
        Dim objPage As New MainMenu
        ' A file is posted only when transactions are given, as field fileTransactions named
        ' scan.txt, so plain opens carry no upload.
        Dim objPosted As PostedRequest = If(strTransactions Is Nothing, Nothing, PostedRequest.WithFile("MainMenu.aspx", "fileTransactions", "scan.txt", strTransactions))
        ' The previous session is passed back in, so the uploaded transactions, filed under its
        ' session ID, survive from one request to the next.
        m_objSession = PageRequest.Open(objPage, "MainMenu.aspx", "", m_objSession, objPosted)
        m_objSession(gcsSESSION_PROFILE) = clsProfile.Login("admin", "tormevel", m_objDatabase)
        ' Each non-public instance property declared on MainMenu whose type is a Control gets a
        ' fresh instance of that exact type, which needs a parameterless constructor; the controls
        ' therefore start empty on every request.
        For Each objProperty As Reflection.PropertyInfo In GetType(MainMenu).GetProperties(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly)
            If GetType(Control).IsAssignableFrom(objProperty.PropertyType) Then SetControl(objPage, objProperty.Name, Activator.CreateInstance(objProperty.PropertyType))
        Next
        ' Page_Load runs before any handler, as in a real request.
        PageRequest.Run(objPage, "Page_Load", Nothing, EventArgs.Empty)
        Return objPage
    End Function

    ''' <summary>Runs a handler of a new menu request and returns the page.</summary>
    Private Function Click(ByVal strHandler As String, Optional ByVal strTransactions As String = Nothing) As MainMenu
        Dim objPage As MainMenu = OpenMenu(strTransactions)
        Try
            ' The handler runs on the page that OpenMenu has already loaded, and the context is
            ' cleared even when it throws.
            PageRequest.Run(objPage, strHandler, Nothing, EventArgs.Empty)
        Finally
            HttpContext.Current = Nothing
        End Try
        Return objPage
    End Function

    Private Function Text(ByVal objPage As MainMenu, ByVal strControl As String) As String
        Dim objControl As Object = GetControl(objPage, strControl)
        ' Only buttons and labels are expected here; any other control type makes the second cast
        ' throw.
        Return If(TypeOf objControl Is WebControls.Button, CType(objControl, WebControls.Button).Text, CType(objControl, WebControls.Label).Text)
    End Function

    Private Function Row(ByVal strTable As String, ByVal intID As Integer) As DataRow
        ' The ID is an Integer, so the concatenated WHERE clause stays a number; a missing row
        ' makes Rows(0) throw.
        Return m_objDatabase.GetDataTableBySQL("SELECT * FROM " & strTable & " WHERE ID = " & intID).Rows(0)
    End Function

    ''' <summary>
    ''' This adds one person and two locations, with four items typed 1, 1, 2 and 3. The
    ''' transactions below use them as two file folders, a document and a box; folder two is already
    ''' held by person 90, and the box sits at location 91.
    ''' </summary>
    Private Sub AddItems()
        m_objDatabase.ExecuteSQL("INSERT INTO Person (ID, Name, Barcode) VALUES (90, 'Olive Officer', 'T-AO')")
        m_objDatabase.ExecuteSQL("INSERT INTO Location (ID, Name, Barcode) VALUES (90, 'Basement', 'T-L1'), (91, 'Attic', 'T-L2')")
        m_objDatabase.ExecuteSQL("INSERT INTO MetadataProfile (ID, Name, TypeID, Barcode, PersonID, LocationID) VALUES (90, 'Folder one', 1, 'T-F1', NULL, NULL), " & _
         "(91, 'Folder two', 1, 'T-F2', 90, NULL), (92, 'A letter', 2, 'T-D1', NULL, NULL), (93, 'Box one', 3, 'T-B1', NULL, 91)")
    End Sub

    <Fact>
    Public Sub UploadKeepsTheTransactionsInTimeOrderCountedByTypeAndReportsTheLinesItCannotRead()
        ' Of six lines, three are kept. Z has an unknown type, 2026-01-01 is not a time in the
        ' written form, and the line with three fields lacks an item. The padded line with a
        ' lowercase a and a quoted time is trimmed and unquoted. The kept lines are then ordered
        ' by time, so the B line, first in the file, ends last.
        Dim objPage As MainMenu = Click("btnUpload_Click", "B,02/01/2026 10:00,T-L1,T-F1" & vbCrLf & "A,01/01/2026 09:30:15,T-AO,T-F1" & vbCrLf & _
         "Z,01/01/2026 09:00,T-AO,T-F1" & vbCrLf & "A,2026-01-01,T-AO,T-F2" & vbCrLf & "A,01/01/2026 08:00,T-AO" & vbCrLf & " a , ""01/01/2026 11:00"" ,T-AO,T-F2")
        Dim strFile As String = clsFileInfo.GetFileInfo(objPage.Application, m_objSession.SessionID, "transactions").FileAndPath
        Assert.Equal(New String() {"A,01/01/2026 09:30:15,T-AO,T-F1", "a,01/01/2026 11:00,T-AO,T-F2", "B,02/01/2026 10:00,T-L1,T-F1"}, IO.File.ReadAllLines(strFile))
        ' Type A counts both the A and the a line, so the type letter is matched without regard to
        ' case; C has nothing waiting, so its button is disabled.
        Assert.Equal("Process (2)", Text(objPage, "btnA"))
        Assert.Equal("Process (1)", Text(objPage, "btnB"))
        Assert.False(CType(GetControl(objPage, "btnC"), WebControls.Button).Enabled)
        Dim strReport As String = Text(objPage, "lblErrorMessage")
        Assert.Contains("no transaction type Z", strReport)
        Assert.Contains("time is not written", strReport)
        Assert.Contains("does not hold a type, a time, an owner and an item", strReport)
    End Sub

    <Fact>
    Public Sub EachTypeMovesItsItemsAndAnUnknownBarcodeStaysInTheErrorReport()
        AddItems()
        ' The count before processing is taken so the check at the end compares movements added
        ' rather than totals.
        Dim intMovements As Integer = m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM Movement")
        ' The eight lines cover types A to G. T-NONE is no known barcode, and the last F line asks
        ' for folder two out of a box it was never put in; both stay as errors.
        Click("btnUpload_Click", "A,03/01/2026 09:00,T-AO,T-F1" & vbCrLf & "A,03/01/2026 09:01,T-AO,T-NONE" & vbCrLf & "B,03/01/2026 09:02,T-L1,T-F2" & vbCrLf & _
         "C,03/01/2026 09:03,T-AO,T-D1" & vbCrLf & "D,03/01/2026 09:04,T-L1,T-B1" & vbCrLf & "E,03/01/2026 09:05,T-B1,T-F1" & vbCrLf & "G,03/01/2026 09:06,T-L2,T-D1" & vbCrLf & _
         "F,03/01/2026 09:07,T-B1,T-F2")

        Dim objPage As MainMenu = Click("btnA_Click")
        Assert.Equal(90, CInt(Row("MetadataProfile", 90)("PersonID")))
        Assert.Contains("no file folder has the barcode T-NONE", Text(objPage, "lblErrorMessage"))
        ' Only the T-NONE line fails, so one A transaction remains waiting, and the button shows
        ' it still to process.
        Assert.Equal("1 in the error report", Text(objPage, "lblAErrorMessage"))
        Assert.Equal("Process (1)", Text(objPage, "btnA"))

        Click("btnB_Click")
        Assert.Equal(90, CInt(Row("MetadataProfile", 91)("LocationID")))
        Click("btnC_Click")
        Assert.Equal(90, CInt(Row("MetadataProfile", 92)("PersonID")))
        Click("btnD_Click")
        Assert.Equal(90, CInt(Row("MetadataProfile", 93)("LocationID")))

        ' Into the box with the inactive status chosen; out of it with the active one, to the box's location.
        objPage = OpenMenu()
        ' Whatever status is chosen in this list is written to the folder as it goes into the box.
        CType(GetControl(objPage, "cboInactiveStatus"), WebControls.DropDownList).SelectedValue = "3"
        PageRequest.Run(objPage, "btnE_Click", Nothing, EventArgs.Empty)
        Dim objFolder As DataRow = Row("MetadataProfile", 90)
        ' The E line put folder 90 into box 93, so the box becomes its parent.
        Assert.Equal(93, CInt(objFolder("ParentMetadataProfileID")))
        Assert.Equal("Archived", objFolder("Status"))
        Click("btnG_Click")
        Assert.Equal(91, CInt(Row("MetadataProfile", 92)("LocationID")))
        ' The F line for T-F2 fails, because E only boxed T-F1.
        objPage = Click("btnF_Click")
        Assert.Contains("the file folder is not in the box", Text(objPage, "lblErrorMessage"))
        ' A new upload with only the F line for T-F1 lets the folder come out of the box.
        Click("btnUpload_Click", "F,04/01/2026 09:00,T-B1,T-F1")
        Click("btnF_Click")
        objFolder = Row("MetadataProfile", 90)
        Assert.True(IsDBNull(objFolder("ParentMetadataProfileID")))
        Assert.Equal("Current", objFolder("Status"))
        ' On leaving the box, the folder takes the box's location. D moved box 93 to T-L1, ID 90,
        ' so the folder lands at 90, not at the box's first location 91.
        Assert.Equal(90, CInt(objFolder("LocationID")))

        ' The newest movement is that last F move, which records the item's ID, its scanned
        ' barcode and that it came from the reader.
        Dim objMovement As DataRow = m_objDatabase.GetDataTableBySQL("SELECT * FROM Movement ORDER BY ID DESC").Rows(0)
        Assert.Equal(90, CInt(objMovement("PhysicalID")))
        Assert.Equal("T-F1", objMovement("ExternalID"))
        Assert.True(CBool(objMovement("FromBarcodeReader")))
        ' Seven lines succeed: A, B, C, D, E, G and the second F. The T-NONE line and the first F
        ' line add no movement.
        Assert.Equal(intMovements + 7, m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM Movement"))
    End Sub

    <Fact>
    Public Sub EachLocationMoveTakesItsOwnLocationAndOnlyWhatWaitsIsCounted()
        m_objDatabase.ExecuteSQL("INSERT INTO Location (ID, Name, Barcode) VALUES (186, 'Vault', 'T-L86'), (187, 'Annex', 'T-L87')")
        m_objDatabase.ExecuteSQL("INSERT INTO MetadataProfile (ID, Name, TypeID, Barcode, LocationID) VALUES (80, 'Folder 80', 1, 'T-F80', NULL), " & _
         "(81, 'Folder 81', 1, 'T-F81', NULL), (82, 'Folder 82', 1, 'T-F82', NULL), (83, 'Folder 83', 1, 'T-F83', 187)")
        ' Each B line carries its own location, and T-LNONE matches none.
        Click("btnUpload_Click", "B,07/01/2026 09:00,T-L86,T-F80" & vbCrLf & "B,07/01/2026 09:01,T-L87,T-F81" & vbCrLf & "B,07/01/2026 09:02,T-LNONE,T-F82")

        ' The census line (T-F83 not scanned at the annex) is reported, but only the unknown location waits.
        Dim objPage As MainMenu = OpenMenu()
        ' With the census by location on, processing also lists items recorded at a scanned
        ' location but not scanned there, as T-F83 at the annex.
        CType(GetControl(objPage, "chkFileCensusByLocation"), WebControls.CheckBox).Checked = True
        PageRequest.Run(objPage, "btnB_Click", Nothing, EventArgs.Empty)
        Assert.Equal(186, CInt(Row("MetadataProfile", 80)("LocationID")))
        Assert.Equal(187, CInt(Row("MetadataProfile", 81)("LocationID")))
        Assert.True(IsDBNull(Row("MetadataProfile", 82)("LocationID")))
        Assert.Contains("no location has the barcode T-LNONE", Text(objPage, "lblErrorMessage"))
        Assert.Contains("T-F83 Folder 83 is recorded there", Text(objPage, "lblErrorMessage"))
        ' A census line is reported but does not wait; only the unknown location line is counted
        ' as left in the error report.
        Assert.Equal("1 in the error report", Text(objPage, "lblBErrorMessage"))

        ' A clean upload leaves nothing of the earlier report (the labels keep their text between requests).
        objPage = OpenMenu("B,08/01/2026 09:00,T-L86,T-F82")
        ' The labels are seeded with an earlier report's text, to show the upload overwrites what
        ' a real page would carry over.
        CType(GetControl(objPage, "lblErrorMessage"), WebControls.Label).Text = "old report"
        CType(GetControl(objPage, "lblBErrorMessage"), WebControls.Label).Text = "1 in the error report"
        PageRequest.Run(objPage, "btnUpload_Click", Nothing, EventArgs.Empty)
        Assert.Equal("", Text(objPage, "lblErrorMessage"))
        Assert.Equal("", Text(objPage, "lblBErrorMessage"))
    End Sub

    <Fact>
    Public Sub CensusReportsTheItemsRecordedAtAnOwnerThatWereNotScanned()
        m_objDatabase.ExecuteSQL("INSERT INTO Person (ID, Name, Barcode) VALUES (95, 'Carl Census', 'T-AO5')")
        ' The person holds two file folders and a letter; only T-F5 is scanned below.
        m_objDatabase.ExecuteSQL("INSERT INTO MetadataProfile (ID, Name, TypeID, Barcode, PersonID) VALUES (95, 'Held one', 1, 'T-F5', 95), (96, 'Held two', 1, 'T-F6', 95), (97, 'Held letter', 2, 'T-D7', 95)")
        Click("btnUpload_Click", "A,05/01/2026 09:00,T-AO5,T-F5")

        Dim objPage As MainMenu = OpenMenu()
        CType(GetControl(objPage, "chkFileCensusByAO"), WebControls.CheckBox).Checked = True
        ' With the census by holder on, processing type A also lists, under the holder's name and
        ' barcode, what is recorded there but unscanned.
        PageRequest.Run(objPage, "btnA_Click", Nothing, EventArgs.Empty)
        Dim strReport As String = Text(objPage, "lblErrorMessage")
        Assert.Contains("census of Carl Census (T-AO5): T-F6 Held two is recorded there but was not scanned", strReport)
        Assert.DoesNotContain("T-F5", strReport)
        ' The letter is not listed though the same person holds it, and the scanned T-F5 is not
        ' listed either.
        Assert.DoesNotContain("T-D7", strReport)
    End Sub

    <Fact>
    Public Sub LogOffDropsTheTransactionsAndEndsTheSession()
        ' The barcodes need not exist; the upload alone leaves a transactions file to be dropped.
        Click("btnUpload_Click", "A,06/01/2026 09:00,T-X,T-Y")
        Dim objPage As MainMenu = OpenMenu()
        Assert.Equal("/frmLogin.aspx", PageRequest.Run(objPage, "btnLogOff_Click", Nothing, EventArgs.Empty))
        Assert.Null(m_objSession(gcsSESSION_PROFILE))
        ' Log-off removes the session's transactions file entry, not just the profile.
        Assert.Null(clsFileInfo.GetFileInfo(objPage.Application, m_objSession.SessionID, "transactions"))
        Assert.Equal("LOGOFF", m_objDatabase.GetDataTableBySQL("SELECT Operation FROM AuditTrail ORDER BY ID DESC").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub TypesConfiguredThroughTheServiceAreTheMenusTypes()
        ' The web service is hosted on its own, and the client calls it over SOAP at the host's
        ' URL.
        Using objHost As New ServiceHost(GetType(WebService.MDPTypes))
            Dim objClient As New MDPTypesClient With {.Url = objHost.Url & "MDPTypes.asmx"}
            ' The saved types are read first and written back in Finally, so the other tests in
            ' the collection keep the types they expect.
            Dim strSaved As String = objClient.GetMDPXML()
            Try
                objClient.SaveMDPXML("<MDPTypes><FileTypes><Type ID=""1"">File Folder</Type><Type ID=""2"">Document</Type></FileTypes><BoxTypes /></MDPTypes>")
                Dim objPage As MainMenu = OpenMenu()
                Assert.Equal("File Folder, Document", Text(objPage, "lblTypesFileFolder"))
                ' An empty BoxTypes element shows as "(none)".
                Assert.Equal("(none)", Text(objPage, "lblTypesBox"))
            Finally
                objClient.SaveMDPXML(strSaved)
            End Try
        End Using
    End Sub

End Class

''' <summary>The client proxy of MDPTypes' own methods.</summary>
<System.Web.Services.WebServiceBinding(Name:="MDPTypesSoap", [Namespace]:=MDPTypesClient.cNAMESPACE)>
Public Class MDPTypesClient
    Inherits Microsoft.Web.Services2.WebServicesClientProtocol

    ''' <summary>
    ''' The SOAP actions and the request and response namespaces are all built from this constant,
    ''' so it has to match the namespace the service declares.
    ''' </summary>
    Public Const cNAMESPACE As String = "http://localhost/TORMEVEL/MDPTypes"

    <System.Web.Services.Protocols.SoapDocumentMethod(cNAMESPACE & "/GetMDPXML", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Function GetMDPXML() As String
        ' Invoke returns the response's values as an array; element 0 is the string the service
        ' returns.
        Return CStr(Invoke("GetMDPXML", New Object() {})(0))
    End Function

    <System.Web.Services.Protocols.SoapDocumentMethod(cNAMESPACE & "/SaveMDPXML", RequestNamespace:=cNAMESPACE, ResponseNamespace:=cNAMESPACE)>
    Public Sub SaveMDPXML(ByVal strXML As String)
        Invoke("SaveMDPXML", New Object() {strXML})
    End Sub

End Class
