' Reads a barcode scanner's comma-separated transaction file into the session and records the
' scanned movements of file folders, documents and boxes in the database, one transaction type at
' a time. An upload saves the file in the session's temporary folder, drops lines that do not
' parse and sorts the rest by time. Each type's button then matches the owner and item barcodes to
' people, locations and metadata profiles, writes movement rows, updates the profiles and writes
' the unmatched transactions back to the file for another try. Which metadata profile types count
' as file folders, documents and boxes comes from a types XML loaded on every request, and the
' configuration panel emits a script that saves a new one. Page_Load runs before every click
' handler and prepares the type tables and the error report list they use; the one-line result a
' handler sets is shown at prerender.
Imports System.Xml
Imports System.Web.UI.WebControls

''' <summary>
''' Profile, CheckSessionTimedout and PageBase_Load come from clsPageBase; when Profile is Nothing,
''' Page_Init and Page_Load both return before doing anything else.
''' </summary>
Public Class MainMenu
    Inherits clsPageBase

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents lblErrorMessage As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' lblAErrorMessage to lblGErrorMessage are picked by type letter in PrintErrorReport, so their
    ''' A to G order in that array must match the letters.
    ''' </summary>
    Protected WithEvents lblAErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblBErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblCErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblDErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblEErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblFErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblGErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblE As System.Web.UI.WebControls.Label
    Protected WithEvents lblF As System.Web.UI.WebControls.Label
    Protected WithEvents lblG As System.Web.UI.WebControls.Label
    Protected WithEvents lblUploadTransactions As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' lblProcessTransactions, like lblTitle, is rewritten on every request by UpdateUIControls.
    ''' </summary>
    Protected WithEvents lblProcessTransactions As System.Web.UI.WebControls.Label
    Protected WithEvents lblInactiveStatus As System.Web.UI.WebControls.Label
    Protected WithEvents lblActiveStatus As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' btnA to btnG each process one transaction type; UpdateUIControls writes each one's waiting
    ''' count into its text and enables only those with transactions.
    ''' </summary>
    Protected WithEvents btnA As System.Web.UI.WebControls.Button
    Protected WithEvents btnB As System.Web.UI.WebControls.Button
    Protected WithEvents btnC As System.Web.UI.WebControls.Button
    Protected WithEvents btnD As System.Web.UI.WebControls.Button
    Protected WithEvents btnE As System.Web.UI.WebControls.Button
    Protected WithEvents btnF As System.Web.UI.WebControls.Button
    Protected WithEvents btnG As System.Web.UI.WebControls.Button
    Protected WithEvents btnUpload As System.Web.UI.WebControls.Button
    Protected WithEvents btnLogOff As K1Controls.ImageButton
    ''' <summary>
    ''' cboActiveStatus holds the statuses with the Active code, used by F, and cboInactiveStatus
    ''' those with the Inactive code, used by E.
    ''' </summary>
    Protected WithEvents cboActiveStatus As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cboInactiveStatus As System.Web.UI.WebControls.DropDownList
    Protected WithEvents phMessageBox As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents hdnRecordLock As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    ''' <summary>
    ''' ltlUploadObj receives the raw file input markup from LoadUploadUC; its id and name must stay
    ''' fileTransactions for Request.Files and for the client check.
    ''' </summary>
    Protected WithEvents ltlUploadObj As System.Web.UI.WebControls.Literal
    Protected WithEvents panConfiguration As System.Web.UI.WebControls.Panel
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents lblTypesFileFolder As System.Web.UI.WebControls.Label
    Protected WithEvents panTypesFileFolder As System.Web.UI.WebControls.Panel
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents lblTypesDocument As System.Web.UI.WebControls.Label
    Protected WithEvents panTypesDocument As System.Web.UI.WebControls.Panel
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents lblTypesBox As System.Web.UI.WebControls.Label
    Protected WithEvents panTypesBox As System.Web.UI.WebControls.Panel
    Protected WithEvents lblConfiguration As System.Web.UI.WebControls.Label
    Protected WithEvents HyperLink1 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents panConfigurationTypes As System.Web.UI.WebControls.Panel
    Protected WithEvents btnConfigure As System.Web.UI.WebControls.Button
    ''' <summary>
    ''' ltlConfigureObj receives the types table from LoadConfigureUC, whose select elements the
    ''' save script reads.
    ''' </summary>
    Protected WithEvents ltlConfigureObj As System.Web.UI.WebControls.Literal
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents Label6 As System.Web.UI.WebControls.Label
    Protected WithEvents Label7 As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' The four census boxes decide whether ProcessTransactionType runs PerformCensus before the A,
    ''' B, C and D movements; E, F and G have no census.
    ''' </summary>
    Protected WithEvents chkFileCensusByAO As System.Web.UI.WebControls.CheckBox
    Protected WithEvents chkFileCensusByLocation As System.Web.UI.WebControls.CheckBox
    Protected WithEvents chkDocCensusByAO As System.Web.UI.WebControls.CheckBox
    Protected WithEvents chkBoxCensusByLocation As System.Web.UI.WebControls.CheckBox
    Protected WithEvents lblA As System.Web.UI.WebControls.Label
    Protected WithEvents lblB As System.Web.UI.WebControls.Label
    Protected WithEvents lblC As System.Web.UI.WebControls.Label
    Protected WithEvents lblD As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

#Region " Class Level Declarations "

    Private m_objMaskObj As clsMaskObj
    ''' <summary>
    ''' Describes the session's transaction file. GetTransactionsFromFile and the upload set it, and
    ''' WriteTransactionsToFile writes nothing without it, so a write must follow a read or an
    ''' upload in the same request.
    ''' </summary>
    Private m_objFileInfo As clsFileInfo
    ''' <summary>
    ''' Created afresh in each Page_Load, so the error report covers only the current request's
    ''' upload or processing.
    ''' </summary>
    Private m_arrErrorReport As ArrayList
    ''' <summary>
    ''' Set by a handler and turned into the message box script in OnPreRender; Nothing means no
    ''' message is shown.
    ''' </summary>
    Private m_objMessageInfo As clsMessageInfo
    Private m_objMessageBox As ucMessageBox

    ''' <summary>
    ''' Each table maps a type ID, stored as a boxed Integer, to the type's name. Lookups must pass
    ''' an Integer, since a Hashtable treats a boxed Long or a String of the same number as a
    ''' different key. An empty table leaves every barcode of that kind unmatched.
    ''' </summary>
    Private m_objFileTypeHashTable As Hashtable
    Private m_objDocumentTypeHashTable As Hashtable
    Private m_objBoxTypeHashTable As Hashtable

    ''' <summary>
    ''' These names are at once the XML element names LoadTypes selects, the option values of the
    ''' configuration selects and the keys of the save script, so all three places must agree.
    ''' </summary>
    Private Const cFileTypes As String = "FileTypes"
    Private Const cDocumentTypes As String = "DocumentTypes"
    Private Const cBoxTypes As String = "BoxTypes"

    ''' <summary>The field ID the transaction file is kept under in the session's files.</summary>
    Private Const cTRANSACTIONS As String = "transactions"

    ''' <summary>The scanner's timestamps: day/month/year and the 24-hour time, with or without seconds.</summary>
    Private Shared ReadOnly m_arrTimestampFormats() As String = {"dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy HH:mm"}

    ''' <summary>
    ''' The member names without their leading c are the letters in the file's first column: an
    ''' uploaded a or A becomes cA for Enum.IsDefined, and ToString.Substring(1) turns cA back into
    ''' A.
    ''' </summary>
    Private Enum enumTransactionTypes As Short
        cA = 0
        cB = 1
        cC = 2
        cD = 3
        cE = 4
        cF = 5
        cG = 6
    End Enum

    ''' <summary>
    ''' Column positions of a split transaction line; the upload keeps only lines with exactly these
    ''' four parts, so later code indexes them without checking the length.
    ''' </summary>
    Private Enum enumTransactionParts As Short
        [cType] = 0
        cTimestamp = 1
        cOwnerBarcode = 2
        cItemBarcode = 3
    End Enum

#End Region

#Region " Page Event Handlers "

    ''' <summary>
    ''' The message box and the two handlers are set up here, before postback events are raised, so
    ''' that clicks on btnLogOff and btnConfigure reach their handlers in the same request.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.CheckSessionTimedout = True
        Me.PageBase_Load()
        If Me.Profile Is Nothing Then Return

        Me.CreateMessageBox(m_objMessageBox, phMessageBox)
        AddHandler btnLogOff.Click, AddressOf btnLogOff_Click
        AddHandler btnConfigure.Click, AddressOf BtnConfigure_Click

    End Sub

    ''' <summary>
    ''' Runs before any click handler, so the type tables and the empty error report are ready for
    ''' it; a handler that changes the file calls UpdateUIControls again because the counts shown
    ''' here describe the file as it was before.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Me.Profile Is Nothing Then Return

        m_arrErrorReport = New ArrayList
        LoadTypes()
        LoadUploadUC()
        ' The statuses are bound only on the first request; on postbacks the lists keep their
        ' items and the user's choice for E and F through view state.
        If Not IsPostBack Then PopulateStatusComboBoxes()
        UpdateUIControls()
        AddClientScripts()

    End Sub

    ''' <summary>
    ''' PreRender comes after the click handlers, so a message any of them set is shown in this same
    ''' response.
    ''' </summary>
    Protected Overrides Sub OnPreRender(ByVal e As System.EventArgs)

        MyBase.OnPreRender(e)
        ' A message of this request (an upload, a processed type) is shown in the message box.
        If m_objMessageInfo IsNot Nothing Then ClientScript.RegisterStartupScript(Me.GetType, "MainMenuMessage", m_objMessageBox.ShowMessageBox(m_objMessageInfo), True)

    End Sub

#End Region

#Region " Private Methods "

    Private Sub LoadTypes()

        ' Which metadata profile types are file folders, documents and boxes (MDPTypes.asmx serves the same XML).
        Dim objXMLDoc As New XmlDocument
        ' Runs on every request, so types saved from the configuration take effect on the next
        ' load. An XPath that selects nothing gives an empty table and the label text (none).
        objXMLDoc.LoadXml(clsMetadataProfile.GetTypesXML(gobjDatabase))
        m_objFileTypeHashTable = GetMDPType(objXMLDoc, "/MDPTypes/" & cFileTypes & "/Type", lblTypesFileFolder)
        m_objDocumentTypeHashTable = GetMDPType(objXMLDoc, "/MDPTypes/" & cDocumentTypes & "/Type", lblTypesDocument)
        m_objBoxTypeHashTable = GetMDPType(objXMLDoc, "/MDPTypes/" & cBoxTypes & "/Type", lblTypesBox)

    End Sub

    ''' <summary>The types the XPath selects, by ID, with their names; their names are shown in lblDisplay.</summary>
    Private Function GetMDPType(ByVal objXMLDoc As XmlDocument, ByVal strXPath As String, ByVal lblDisplay As Label) As Hashtable

        Dim objTypes As New Hashtable
        Dim colNames As New ArrayList
        ' The ID attribute becomes the key and the element text the name. A repeated ID keeps the
        ' last name in the table while both names are listed, and an ID that is not a number makes
        ' CInt throw.
        For Each objNode As XmlElement In objXMLDoc.SelectNodes(strXPath)
            objTypes(CInt(objNode.GetAttribute("ID"))) = objNode.InnerText
            colNames.Add(objNode.InnerText)
        Next
        ' Names are HTML-encoded because the label writes its text as markup; two types named
        ' Registry and Personnel show as Registry, Personnel.
        lblDisplay.Text = If(objTypes.Count = 0, "(none)", System.Web.HttpUtility.HtmlEncode(Implode(colNames)))
        Return objTypes

    End Function

    ''' <summary>Without transactions there is nothing to process or count.</summary>
    Private Sub InactivateControls()

        ' Called by UpdateUIControls when the file holds no lines; once there are transactions
        ' again it re-enables the census boxes and enables each button from its count.
        For Each objButton As Button In New Button() {btnA, btnB, btnC, btnD, btnE, btnF, btnG}
            objButton.Enabled = False
        Next
        For Each objCheckBox As CheckBox In New CheckBox() {chkFileCensusByAO, chkFileCensusByLocation, chkDocCensusByAO, chkBoxCensusByLocation}
            objCheckBox.Enabled = False
        Next

    End Sub

    ''' <summary>The scanner's transaction file is chosen in the browser.</summary>
    Private Sub LoadUploadUC()

        ' The id serves the client check in AddClientScripts and the name is the key
        ' btnUpload_Click reads from Request.Files.
        ltlUploadObj.Text = "<input type=""file"" id=""fileTransactions"" name=""fileTransactions"" />"

    End Sub

    ''' <summary>
    ''' Each type of the metadata profiles, with its kind (file folder, document, box or none) to
    ''' choose; the configuration script saves them through MDPTypes.asmx.
    ''' </summary>
    Private Sub LoadConfigureUC()

        ' Each row's select carries the type ID and the attribute-encoded name, which the save
        ' script copies into the Type elements.
        Dim objHTML As New StringBuilder("<table id=""tblConfigureTypes"">")
        For Each objDR As DataRow In clsMetadataProfile.GetTypes(gobjDatabase).Rows
            Dim intID As Integer = CInt(objDR("ID"))
            objHTML.Append("<tr><td>" & System.Web.HttpUtility.HtmlEncode(strConvToStr(objDR("Name"))) & "</td><td><select data-id=""" & intID & """ data-name=""" & _
             System.Web.HttpUtility.HtmlAttributeEncode(strConvToStr(objDR("Name"))) & """>")
            ' Each kind is an option value, an option text and a type table; the value is the XML
            ' element the save script groups the type under, and the (none) option's empty value
            ' is skipped by that script.
            For Each arrKind As Object() In New Object()() {New Object() {"", "(none)", Nothing}, New Object() {cFileTypes, "File folder", m_objFileTypeHashTable}, _
             New Object() {cDocumentTypes, "Document", m_objDocumentTypeHashTable}, New Object() {cBoxTypes, "Box", m_objBoxTypeHashTable}}
                ' An option is marked selected when its table already holds the type's ID, so the
                ' form opens on the current configuration; the (none) entry has no table and is
                ' never marked.
                Dim blnSelected As Boolean = arrKind(2) IsNot Nothing AndAlso CType(arrKind(2), Hashtable).ContainsKey(intID)
                objHTML.Append("<option value=""" & arrKind(0) & """" & If(blnSelected, " selected", "") & ">" & arrKind(1) & "</option>")
            Next
            objHTML.Append("</select></td></tr>")
        Next
        objHTML.Append("</table><input type=""button"" value=""Save types"" onclick=""saveMDPTypes();"" />")
        ltlConfigureObj.Text = objHTML.ToString

    End Sub

    ''' <summary>Keeps the transaction file chosen in the session's temporary folder, in time order.</summary>
    Public Sub btnUpload_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' A missing or empty upload only sets a message, and the session's existing file stays as
        ' it was.
        Dim objPosted As System.Web.HttpPostedFile = Request.Files("fileTransactions")
        If objPosted Is Nothing OrElse objPosted.ContentLength = 0 Then
            m_objMessageInfo = New clsMessageInfo("Choose the scanner's transaction file first.")
            Exit Sub
        End If

        Dim arrBytes(objPosted.ContentLength - 1) As Byte
        objPosted.InputStream.Read(arrBytes, 0, arrBytes.Length)
        m_objFileInfo = New clsFileInfo("", objPosted.ContentType, arrBytes.Length, 0, cTRANSACTIONS, Date.Now, objPosted.FileName, IO.Path.GetFileName(objPosted.FileName))
        ' The file is saved under the session ID and the transactions field, then registered in
        ' application state under the same keys, where GetTransactionsFromFile finds it on later
        ' requests.
        m_objFileInfo.FileAndPath = clsFileInfo.SaveTempFileForProfile(m_objFileInfo, arrBytes, Session.SessionID, "0", cTRANSACTIONS)
        clsFileInfo.AddFileInfoCollectionToApplication(Application, Session.SessionID, cTRANSACTIONS, m_objFileInfo)

        ' A line that is not a transaction is reported and left out.
        Dim arrTransactions As ArrayList = GetTransactionsFromFile()
        ' The loop runs over a copy made by ToArray, so removing a bad line from arrTransactions
        ' does not disturb the enumeration; Remove finds that very array by reference.
        For Each arrTransaction As String() In arrTransactions.ToArray()
            Dim strProblem As String = ""
            ' The checks run in order and a line gets only its first problem; a five-part line is
            ' reported for its length even when its type is unknown as well.
            If arrTransaction.Length <> 4 Then
                strProblem = "the line does not hold a type, a time, an owner and an item."
            ElseIf Not [Enum].IsDefined(GetType(enumTransactionTypes), "c" & arrTransaction(enumTransactionParts.cType).ToUpper) Then
                strProblem = "there is no transaction type " & arrTransaction(enumTransactionParts.cType) & "."
            Else
                Try
                    ' Bad times must go now: SortTransactionsInFile and every processing method
                    ' parse each kept timestamp and would throw FormatException on one that does
                    ' not parse.
                    GetDateAndTimeFormat(arrTransaction(enumTransactionParts.cTimestamp))
                Catch ex As FormatException
                    strProblem = "the time is not written as " & m_arrTimestampFormats(0) & "."
                End Try
            End If
            If strProblem <> "" Then
                m_arrErrorReport.Add(String.Join(",", arrTransaction) & ": " & strProblem)
                arrTransactions.Remove(arrTransaction)
            End If
        Next
        ' The cleaned lines overwrite the saved file first, because SortTransactionsInFile reads
        ' its lines from the file.
        WriteTransactionsToFile(arrTransactions)
        SortTransactionsInFile()

        ' The count is of kept lines only; the dropped ones are listed in the error report.
        m_objMessageInfo = New clsMessageInfo(arrTransactions.Count & " transactions uploaded.")
        ' An empty type clears every per-type count, since those counts described the previous
        ' file.
        PrintErrorReport("")
        ' Page_Load already showed the counts before this handler ran, so they are refreshed for
        ' the new file.
        UpdateUIControls()

    End Sub

    ''' <summary>
    ''' Each of these handlers passes one fixed member of enumTransactionTypes; the letter the user
    ''' sees is that member's name without its c.
    ''' </summary>
    Public Sub btnA_Click(ByVal sender As Object, ByVal e As EventArgs)

        ProcessTransactionType(enumTransactionTypes.cA)

    End Sub

    Public Sub btnB_Click(ByVal sender As Object, ByVal e As EventArgs)

        ProcessTransactionType(enumTransactionTypes.cB)

    End Sub

    Public Sub btnC_Click(ByVal sender As Object, ByVal e As EventArgs)

        ProcessTransactionType(enumTransactionTypes.cC)

    End Sub

    Public Sub btnD_Click(ByVal sender As Object, ByVal e As EventArgs)

        ProcessTransactionType(enumTransactionTypes.cD)

    End Sub

    Public Sub btnE_Click(ByVal sender As Object, ByVal e As EventArgs)

        ProcessTransactionType(enumTransactionTypes.cE)

    End Sub

    Public Sub btnF_Click(ByVal sender As Object, ByVal e As EventArgs)

        ProcessTransactionType(enumTransactionTypes.cF)

    End Sub

    Public Sub btnG_Click(ByVal sender As Object, ByVal e As EventArgs)

        ProcessTransactionType(enumTransactionTypes.cG)

    End Sub

    ''' <summary>
    ''' Processes the transactions of one type in time order (after its census, when that is
    ''' ticked): A file folders to action officers, B file folders to locations, C documents to
    ''' action officers, D boxes to locations, E file folders into boxes, F file folders out of
    ''' boxes, G documents to locations. Those that match nothing stay in the file for another try
    ''' and are listed in the error report.
    ''' </summary>
    Private Sub ProcessTransactionType(ByVal eTransactionType As enumTransactionTypes)

        ' cA becomes A, the letter matched case-insensitively against the file's first column.
        Dim strType As String = eTransactionType.ToString.Substring(1)
        Dim arrTransactions As ArrayList = GetTransactionsFromFile()
        ' The count is taken before processing, because the process methods replace
        ' colTransactions with the unmatched rest; 10 B transactions with 3 unmatched end as 7 of
        ' 10 processed.
        Dim colTransactions As Microsoft.VisualBasic.Collection = GetTransactionsByType(strType, arrTransactions)
        Dim intCount As Integer = colTransactions.Count

        Select Case eTransactionType
            Case enumTransactionTypes.cA
                ' The census runs on the full set before any movement, so it compares the scans
                ' with the records as they stood before this batch moved anything.
                If chkFileCensusByAO.Checked Then PerformCensus(eTransactionType, colTransactions, m_objFileTypeHashTable)
                ProcessActionOfficerMovements(eTransactionType, colTransactions)
            Case enumTransactionTypes.cB
                If chkFileCensusByLocation.Checked Then PerformCensus(eTransactionType, colTransactions, m_objFileTypeHashTable)
                ProcessLocationMovements(eTransactionType, colTransactions)
            Case enumTransactionTypes.cC
                If chkDocCensusByAO.Checked Then PerformCensus(eTransactionType, colTransactions, m_objDocumentTypeHashTable)
                ProcessActionOfficerMovements(eTransactionType, colTransactions)
            Case enumTransactionTypes.cD
                If chkBoxCensusByLocation.Checked Then PerformCensus(eTransactionType, colTransactions, m_objBoxTypeHashTable)
                ProcessLocationMovements(eTransactionType, colTransactions)
            Case enumTransactionTypes.cE
                ' With an empty status list SelectedItem is Nothing, and the status name is then
                ' written as NULL.
                ProcessArchiveBoxMovements(eTransactionType, intConvToInt(cboInactiveStatus.SelectedValue), cboInactiveStatus.SelectedItem?.Text, colTransactions)
            Case enumTransactionTypes.cF
                ProcessArchiveBoxMovements(eTransactionType, intConvToInt(cboActiveStatus.SelectedValue), cboActiveStatus.SelectedItem?.Text, colTransactions)
            Case enumTransactionTypes.cG
                ProcessLocationMovements(eTransactionType, colTransactions)
        End Select

        ' The other types' transactions and this type's unmatched ones stay.
        Dim arrRemaining As New ArrayList
        ' Comparing case-insensitively mirrors GetTransactionsByType, so each line it picked is
        ' left out here and comes back only through colTransactions if it stayed unmatched.
        For Each arrTransaction As String() In arrTransactions
            If Not String.Equals(arrTransaction(enumTransactionParts.cType), strType, StringComparison.OrdinalIgnoreCase) Then arrRemaining.Add(arrTransaction)
        Next
        For Each arrTransaction As String() In colTransactions
            arrRemaining.Add(arrTransaction)
        Next
        ' The file is sorted again because the unmatched lines were appended after the other
        ' types' lines.
        WriteTransactionsToFile(arrRemaining)
        SortTransactionsInFile()

        m_objMessageInfo = New clsMessageInfo("Type " & strType & ": " & (intCount - colTransactions.Count) & " of " & intCount & " transactions processed.")
        ' The type's label gets the count of its lines still waiting, read back from the file just
        ' written.
        PrintErrorReport(strType)
        UpdateUIControls()

    End Sub

    ''' <summary>
    ''' A movement of the metadata profile read from the barcode reader, to the receiver the field
    ''' names (the recipient person, the new location or the new box), which the metadata profile
    ''' then records as its own.
    ''' </summary>
    Private Function InsertMovementRecord(ByVal strExternalId As String, _
                                          ByVal strMetaDataProfileId As String, _
                                          ByVal dteMoveDate As DateTime, _
                                          ByVal strRecieverField As String, _
                                          ByVal intRecieverValue As Integer) As Boolean

        ' Table and column names go through SQLWord and the values through parameters p0 to p3;
        ' the reader flag is the literal 1 in this statement.
        With gobjDatabase.SystemField
            gobjDatabase.ExecuteByValues("INSERT INTO " & gobjDatabase.SQLWord(gobjDatabase.SystemTable.cMOVEMENT) & " (" & gobjDatabase.SQLWord(.cEXTERNALID) & ", " & _
             gobjDatabase.SQLWord(.cPHYSICALID) & ", " & gobjDatabase.SQLWord(.cMOVEDDATE) & ", " & gobjDatabase.SQLWord(.cFROMBARCODEREADER) & ", " & _
             gobjDatabase.SQLWord(strRecieverField) & ") VALUES (" & gobjDatabase.ParameterName("p0") & ", " & gobjDatabase.ParameterName("p1") & ", " & _
             gobjDatabase.ParameterName("p2") & ", 1, " & gobjDatabase.ParameterName("p3") & ")", _
             New Object() {strExternalId, CInt(strMetaDataProfileId), dteMoveDate, intRecieverValue}, Nothing)

            ' The metadata profile takes its new officer, location or box.
            Dim strRecordField As String = ""
            ' The receiver field picks the profile's column: recipient person to PersonID, new
            ' location to LocationID, new metadata profile, meaning the box, to the parent profile
            ' field. The match ignores case, and any other field writes only the movement row.
            Select Case strRecieverField.ToUpper
                Case .cRECIPIENTPERSONID.ToUpper : strRecordField = "PersonID"
                Case .cNEWLOCATIONID.ToUpper : strRecordField = "LocationID"
                Case .cNEWMETADATAPROFILEID.ToUpper : strRecordField = .cPARENTMETADATAPROFILEID
            End Select
            If strRecordField <> "" Then gobjDatabase.ExecuteByValues("UPDATE " & gobjDatabase.SQLWord(cnstrMetadataProfileTableName) & " SET " & gobjDatabase.SQLWord(strRecordField) & " = " & _
             gobjDatabase.ParameterName("p0") & " WHERE ID = " & gobjDatabase.ParameterName("p1"), New Object() {intRecieverValue, CInt(strMetaDataProfileId)}, Nothing)
        End With
        ' The result is True whenever both statements return without an exception; the callers do
        ' not read it.
        InsertMovementRecord = True
    End Function

    ''' <summary>Gives the metadata profile a status and, when asked, takes it out of its box.</summary>
    Private Function UpdateMetaDataProfileRecord(ByVal intId As Integer, _
                                                 ByVal intStatusId As Integer, _
                                                 ByVal strStatus As String, _
                                                 ByVal blnRemoveFromBox As Boolean) As Boolean

        ' Status ID and status name are set together; a status ID of 0 or less, or a Nothing name,
        ' is written as NULL.
        Dim strSQL As String = "UPDATE " & gobjDatabase.SQLWord(cnstrMetadataProfileTableName) & " SET " & _
         gobjDatabase.SQLWord(gobjDatabase.SystemField.cSTATUSID) & " = " & gobjDatabase.ParameterName("p0") & ", Status = " & gobjDatabase.ParameterName("p1")
        ' Only RemoveFileFromBox passes True; AddFileToBox passes False so the parent box its
        ' movement just recorded stays.
        If blnRemoveFromBox Then strSQL &= ", " & gobjDatabase.SQLWord(gobjDatabase.SystemField.cPARENTMETADATAPROFILEID) & " = NULL"
        ' True only when ExecuteByValues returns 1, meaning the ID matched one profile.
        Return gobjDatabase.ExecuteByValues(strSQL & " WHERE ID = " & gobjDatabase.ParameterName("p2"), _
         New Object() {If(intStatusId > 0, CObj(intStatusId), DBNull.Value), If(strStatus, CObj(DBNull.Value)), intId}, Nothing) = 1

    End Function

    ''' <summary>The time of a transaction as the scanner writes it; FormatException when it is not.</summary>
    Private Function GetDateAndTimeFormat(ByVal strDateAndTime As String) As DateTime

        ' DateTimeStyles.None allows no surrounding blanks, which FormatField has already trimmed,
        ' and dd needs two digits, so a day written as 5 instead of 05 fails; the invariant
        ' culture keeps parsing independent of the server's settings.
        Return DateTime.ParseExact(strDateAndTime, m_arrTimestampFormats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None)

    End Function

    ''' <summary>One field of a transaction line: without the blanks and quotes around it.</summary>
    Private Function FormatField(ByVal strValue As String) As String

        ' Blanks go, then quotes, then the blanks that were inside the quotes: a field written as
        ' a quoted AB12 with spaces inside and around the quotes becomes AB12.
        Return strValue.Trim.Trim(""""c).Trim

    End Function

    ''' <summary>An action officer for the reports: the person's name with the barcode, or the barcode alone.</summary>
    Private Function FormatAO(ByVal strAO As String) As String

        Dim intPersonID As Integer
        ' The barcode alone is used when no person has it, so the census line still names the
        ' owner.
        If Not MatchToUserProfile(strAO, "", intPersonID) Then Return "action officer " & strAO
        Return clsPerson.GetItem(intPersonID, gobjDatabase).Name & " (" & strAO & ")"

    End Function

    ''' <summary>A location for the reports: its name with the barcode, or the barcode alone.</summary>
    Private Function FormatLocation(ByVal strLoc As String) As String

        Dim intLocationID As Integer
        If Not MatchToLocation(strLoc, "", intLocationID) Then Return "location " & strLoc
        Return strConvToStr(ObjectDBCommands.FirstRow(gobjDatabase.GetItem(gobjDatabase.SystemTable.cLOCATION, intLocationID))("Name")) & " (" & strLoc & ")"

    End Function

    ''' <summary>The statuses a file folder takes out of a box (Active) and into one (Inactive).</summary>
    Private Sub PopulateStatusComboBoxes()

        ' Each pair is a list and the status code whose rows fill it, ordered by ID, so the lowest
        ' ID comes first and is the preselected item.
        For Each objPair As Object() In New Object() {New Object() {cboActiveStatus, clsSystemCode.cACTIVE}, New Object() {cboInactiveStatus, clsSystemCode.cINACTIVE}}
            Dim cboStatus As DropDownList = CType(objPair(0), DropDownList)
            cboStatus.DataSource = gobjDatabase.GetDataTableByValues("SELECT ID, Name FROM Status WHERE Code = " & gobjDatabase.ParameterName("p0") & " ORDER BY ID", New Object() {objPair(1)})
            cboStatus.DataValueField = "ID"
            cboStatus.DataTextField = "Name"
            cboStatus.DataBind()
        Next

    End Sub

    ''' <summary>
    ''' The person is the one with the lowest ID that has the barcode, with no type filter;
    ''' GetIDByBarcode's 0 makes the result False.
    ''' </summary>
    Private Function MatchToUserProfile(ByVal strTransactionAOCode As String, ByVal strTransactionFileFolderCode As String, ByRef intPersonId As Integer) As Boolean

        intPersonId = GetIDByBarcode(gobjDatabase.SystemTable.cPERSON, strTransactionAOCode, Nothing)
        Return intPersonId > 0

    End Function

    ''' <summary>
    ''' Unlike the person and location lookups, this one keeps only rows whose TypeID is in the
    ''' given table, so one barcode can be told apart as a box or as a file folder.
    ''' </summary>
    Private Function MatchToMetadataProfile(ByVal strTransactionFileFolderCode As String, ByVal strTransactionAOCode As String, ByRef intMetaDataProfileId As Integer, ByVal objTypeHashTable As Hashtable) As Boolean

        intMetaDataProfileId = GetIDByBarcode(cnstrMetadataProfileTableName, strTransactionFileFolderCode, objTypeHashTable)
        Return intMetaDataProfileId > 0

    End Function

    Private Function MatchToLocation(ByVal strTransactionLocationCode As String, ByVal strTransactionFileFolderCode As String, ByRef intLocationId As Integer) As Boolean

        intLocationId = GetIDByBarcode(gobjDatabase.SystemTable.cLOCATION, strTransactionLocationCode, Nothing)
        Return intLocationId > 0

    End Function

    ''' <summary>The ID of the row of strTable with the barcode (and one of the types, when given); 0 when there is none.</summary>
    Private Function GetIDByBarcode(ByVal strTable As String, ByVal strBarcode As String, ByVal objTypes As Hashtable) As Integer

        ' Rows come in ID order and the first one passing the type filter wins; barcode rows 4 of
        ' type 2 and 9 of type 5 give 9 for the types {5}, and 4 when no types are given.
        For Each objDR As DataRow In gobjDatabase.GetDataTableByValues("SELECT ID, TypeID FROM " & gobjDatabase.SQLWord(strTable) & " WHERE " & _
         gobjDatabase.SQLWord(gobjDatabase.SystemField.cBARCODE) & " = " & gobjDatabase.ParameterName("p0") & " ORDER BY ID", New Object() {strBarcode}).Rows
            If objTypes Is Nothing OrElse objTypes.ContainsKey(intConvToInt(objDR("TypeID"))) Then Return CInt(objDR("ID"))
        Next
        ' 0 also covers a barcode held only by rows of other types.
        Return 0

    End Function

    ''' <summary>The session's transactions, each its parts (type, time, owner, item); none before an upload.</summary>
    Private Function GetTransactionsFromFile() As ArrayList
        Dim arrTransactions As New ArrayList
        ' Looking the file up also refreshes m_objFileInfo, which WriteTransactionsToFile needs;
        ' before an upload, or when the file is gone from disk, the list is empty.
        m_objFileInfo = clsFileInfo.GetFileInfo(Application, Session.SessionID, cTRANSACTIONS)
        If m_objFileInfo Is Nothing OrElse Not IO.File.Exists(m_objFileInfo.FileAndPath) Then Return arrTransactions
        For Each strLine As String In IO.File.ReadAllLines(m_objFileInfo.FileAndPath)
            ' Blank lines are dropped and every comma splits, so a line of B, a time, a quoted L1
            ' and F7 becomes four trimmed parts: B, the time, L1 and F7.
            If strLine.Trim <> "" Then arrTransactions.Add(strLine.Split(","c).Select(Function(strPart) FormatField(strPart)).ToArray())
        Next
        Return arrTransactions
    End Function

    Private Function WriteTransactionsToFile(ByVal arrTransactions As ArrayList) As Boolean

        If m_objFileInfo Is Nothing Then Return False
        ' Parts are joined with bare commas, so the quotes and blanks FormatField removed do not
        ' come back; an empty list leaves an empty file, which UpdateUIControls counts as 0
        ' waiting.
        IO.File.WriteAllLines(m_objFileInfo.FileAndPath, arrTransactions.Cast(Of String()).Select(Function(arrTransaction) String.Join(",", arrTransaction)))
        Return True

    End Function

    Private Function GetTransactionsByType(ByVal strTransactionType As String, ByVal arrTransactions As ArrayList) As Microsoft.VisualBasic.Collection

        ' Lines typed b count as B; the arrays added are the same objects held in arrTransactions.
        Dim colTransactions As New Microsoft.VisualBasic.Collection
        For Each arrTransaction As String() In arrTransactions
            If String.Equals(arrTransaction(enumTransactionParts.cType), strTransactionType, StringComparison.OrdinalIgnoreCase) Then colTransactions.Add(arrTransaction)
        Next
        Return colTransactions

    End Function

    ''' <summary>Puts the transactions in the order they were scanned.</summary>
    Private Function SortTransactionsInFile() As Boolean

        ' OrderBy is stable, so lines with the same time keep their file order; every timestamp is
        ' parsed here, which is why the upload drops lines whose time does not parse before
        ' calling this.
        Dim arrTransactions As ArrayList = GetTransactionsFromFile()
        Return WriteTransactionsToFile(New ArrayList(arrTransactions.Cast(Of String()).OrderBy(Function(arrTransaction) GetDateAndTimeFormat(arrTransaction(enumTransactionParts.cTimestamp))).ToList()))

    End Function

    ''' <summary>Lists a transaction that was not processed, and why, in the error report.</summary>
    Private Sub ReportError(ByVal arrTransaction As String(), ByVal strProblem As String)

        ' Entries here join the parts with a comma and a space, while the upload's own entries use
        ' a bare comma.
        m_arrErrorReport.Add(String.Join(", ", arrTransaction) & ": " & strProblem)

    End Sub

    ''' <summary>
    ''' ByRef lets this method replace the caller's collection reference, not only change its items.
    ''' A caller holding the old reference elsewhere would no longer see the same object.
    ''' </summary>
    ''' <summary>File folders (A) or documents (C) go to the action officer; the unmatched ones are left in colTransactions.</summary>
    Private Sub ProcessActionOfficerMovements(ByVal eTransactionType As enumTransactionTypes, ByRef colTransactions As Microsoft.VisualBasic.Collection)

        Dim colUnmatched As New Microsoft.VisualBasic.Collection
        ' A looks the item up among the file folder types; any other type, which here is C, among
        ' the document types.
        Dim objTypes As Hashtable = If(eTransactionType = enumTransactionTypes.cA, m_objFileTypeHashTable, m_objDocumentTypeHashTable)
        For Each arrTransaction As String() In colTransactions
            Dim strOwner As String = arrTransaction(enumTransactionParts.cOwnerBarcode)
            Dim strItem As String = arrTransaction(enumTransactionParts.cItemBarcode)
            Dim intPersonID, intMetadataProfileID As Integer
            ' The officer is checked before the item, so a line with neither known reports only
            ' the officer.
            If Not MatchToUserProfile(strOwner, strItem, intPersonID) Then
                ReportError(arrTransaction, "no action officer has the barcode " & strOwner & ".")
                colUnmatched.Add(arrTransaction)
            ElseIf Not MatchToMetadataProfile(strItem, strOwner, intMetadataProfileID, objTypes) Then
                ReportError(arrTransaction, "no " & If(eTransactionType = enumTransactionTypes.cA, "file folder", "document") & " has the barcode " & strItem & ".")
                colUnmatched.Add(arrTransaction)
            Else
                ' Recording the recipient person also sets the profile's PersonID, which a later
                ' census by officer compares against.
                InsertMovementRecord(strItem, intMetadataProfileID.ToString, GetDateAndTimeFormat(arrTransaction(enumTransactionParts.cTimestamp)), gobjDatabase.SystemField.cRECIPIENTPERSONID, intPersonID)
            End If
        Next
        colTransactions = colUnmatched

    End Sub

    ''' <summary>
    ''' File folders (B), boxes (D) or documents (G) go to the location; a transaction without a
    ''' location goes to the default one. The unmatched ones are left in colTransactions.
    ''' </summary>
    Private Sub ProcessLocationMovements(ByVal eTransactionType As enumTransactionTypes, ByRef colTransactions As Microsoft.VisualBasic.Collection)

        Dim colUnmatched As New Microsoft.VisualBasic.Collection
        ' B keeps the file folder table; D and G switch both the table and the word used in the
        ' error text.
        Dim objTypes As Hashtable = m_objFileTypeHashTable
        Dim strKind As String = "file folder"
        If eTransactionType = enumTransactionTypes.cD Then objTypes = m_objBoxTypeHashTable : strKind = "box"
        If eTransactionType = enumTransactionTypes.cG Then objTypes = m_objDocumentTypeHashTable : strKind = "document"
        For Each arrTransaction As String() In colTransactions
            Dim strOwner As String = arrTransaction(enumTransactionParts.cOwnerBarcode)
            Dim strItem As String = arrTransaction(enumTransactionParts.cItemBarcode)
            Dim intLocationID As Integer = 0, intMetadataProfileID As Integer = 0
            ' A blank owner column means the default location. When there is none, intLocationID
            ' stays 0 and the blank barcode is looked up like any other, so the error then names
            ' an empty barcode.
            If strOwner = "" Then intLocationID = GetDefaultLocation()
            If intLocationID = 0 AndAlso Not MatchToLocation(strOwner, strItem, intLocationID) Then
                ReportError(arrTransaction, "no location has the barcode " & strOwner & ".")
                colUnmatched.Add(arrTransaction)
            ElseIf Not MatchToMetadataProfile(strItem, strOwner, intMetadataProfileID, objTypes) Then
                ReportError(arrTransaction, "no " & strKind & " has the barcode " & strItem & ".")
                colUnmatched.Add(arrTransaction)
            Else
                ' Through InsertMovementRecord the new location also becomes the profile's
                ' LocationID.
                InsertMovementRecord(strItem, intMetadataProfileID.ToString, GetDateAndTimeFormat(arrTransaction(enumTransactionParts.cTimestamp)), gobjDatabase.SystemField.cNEWLOCATIONID, intLocationID)
            End If
        Next
        colTransactions = colUnmatched

    End Sub

    ''' <summary>
    ''' File folders go into (E) or come out of (F) the box, taking the status given; the
    ''' unmatched ones are left in colTransactions.
    ''' </summary>
    Private Sub ProcessArchiveBoxMovements(ByVal eTransactionType As enumTransactionTypes, ByVal intStatusID As Integer, ByVal strStatus As String, ByRef colTransactions As Microsoft.VisualBasic.Collection)

        Dim colUnmatched As New Microsoft.VisualBasic.Collection
        For Each arrTransaction As String() In colTransactions
            ' For E and F the owner column holds the box's barcode, looked up among box types,
            ' while the item must be of a file folder type.
            Dim strBox As String = arrTransaction(enumTransactionParts.cOwnerBarcode)
            Dim strItem As String = arrTransaction(enumTransactionParts.cItemBarcode)
            ' The time is parsed before matching; the upload has already dropped lines whose time
            ' does not parse.
            Dim dtTransaction As Date = GetDateAndTimeFormat(arrTransaction(enumTransactionParts.cTimestamp))
            Dim intBoxID, intFileFolderID As Integer
            If Not MatchToMetadataProfile(strBox, strItem, intBoxID, m_objBoxTypeHashTable) Then
                ReportError(arrTransaction, "no box has the barcode " & strBox & ".")
                colUnmatched.Add(arrTransaction)
            ElseIf Not MatchToMetadataProfile(strItem, strBox, intFileFolderID, m_objFileTypeHashTable) Then
                ReportError(arrTransaction, "no file folder has the barcode " & strItem & ".")
                colUnmatched.Add(arrTransaction)
            ElseIf eTransactionType = enumTransactionTypes.cE Then
                AddFileToBox(intBoxID, intFileFolderID, strItem, dtTransaction, intStatusID, strStatus)
            ElseIf intConvToInt(ObjectDBCommands.FirstRow(gobjDatabase.GetItem(cnstrMetadataProfileTableName, intFileFolderID))(gobjDatabase.SystemField.cPARENTMETADATAPROFILEID)) <> intBoxID Then
                ReportError(arrTransaction, "the file folder is not in the box.")
                colUnmatched.Add(arrTransaction)
            Else
                RemoveFileFromBox(intBoxID, strBox, intFileFolderID, strItem, dtTransaction, intStatusID, strStatus)
            End If
        Next
        colTransactions = colUnmatched

    End Sub

    Private Sub AddFileToBox(ByVal intBoxID As Integer, ByVal intFileFolderID As Integer, ByVal strFileBarcode As String, ByVal dtTransactionDateTime As Date, ByVal intStatusID As Integer, ByVal strStatus As String)

        ' The movement's receiver is the new metadata profile field, which InsertMovementRecord
        ' copies into the folder's parent field, putting it in the box; the status update after it
        ' leaves that parent in place.
        InsertMovementRecord(strFileBarcode, intFileFolderID.ToString, dtTransactionDateTime, gobjDatabase.SystemField.cNEWMETADATAPROFILEID, intBoxID)
        UpdateMetaDataProfileRecord(intFileFolderID, intStatusID, strStatus, False)

    End Sub

    ''' <summary>The file folder leaves the box for the box's location (the default one when the box has none).</summary>
    Private Sub RemoveFileFromBox(ByVal intBoxID As Integer, ByVal strBoxBarcode As String, ByVal intFileFolderID As Integer, ByVal strFileBarcode As String, ByVal dtTransactionDateTime As Date, ByVal intStatusID As Integer, ByVal strStatus As String)

        ' The folder goes where the box is recorded to be, or to the default location when the box
        ' has none.
        Dim intLocationID As Integer = intConvToInt(ObjectDBCommands.FirstRow(gobjDatabase.GetItem(cnstrMetadataProfileTableName, intBoxID))("LocationID"))
        If intLocationID = 0 Then intLocationID = GetDefaultLocation()
        InsertMovementRecord(strFileBarcode, intFileFolderID.ToString, dtTransactionDateTime, gobjDatabase.SystemField.cNEWLOCATIONID, intLocationID)
        ' After the movement has set the folder's location, the status update clears its parent
        ' field, taking it out of the box.
        UpdateMetaDataProfileRecord(intFileFolderID, intStatusID, strStatus, True)

    End Sub

    ''' <summary>The location marked as the default one (the records office); 0 when there is none.</summary>
    Private Function GetDefaultLocation() As Integer

        ' With several default locations the lowest ID wins: rows 3 and 7 give 3.
        Dim dtRows As DataTable = gobjDatabase.GetDataTableBySQL("SELECT ID FROM " & gobjDatabase.SQLWord(gobjDatabase.SystemTable.cLOCATION) & " WHERE IsDefault = 1 ORDER BY ID")
        Return If(dtRows.Rows.Count = 0, 0, CInt(dtRows.Rows(0)("ID")))

    End Function

    Private Sub PerformCensus(ByVal eTransactionType As enumTransactionTypes, ByVal colTransactions As Microsoft.VisualBasic.Collection, ByVal objTypesHashTable As Hashtable)

        ' Every item of the types that is recorded at an owner scanned in the census, but was not
        ' scanned there, is reported missing.
        Dim blnByLocation As Boolean = (eTransactionType = enumTransactionTypes.cB OrElse eTransactionType = enumTransactionTypes.cD)
        ' Item barcodes are grouped by owner barcode; owners that match no person or location are
        ' skipped here and get reported when the movements run.
        Dim colOwners As Hashtable = GroupTransactions(eTransactionType, colTransactions)
        For Each strOwner As String In colOwners.Keys
            Dim intOwnerID As Integer
            ' B and D are counted by location and A and C by officer, the same columns the
            ' movements write.
            If Not If(blnByLocation, MatchToLocation(strOwner, "", intOwnerID), MatchToUserProfile(strOwner, "", intOwnerID)) Then Continue For
            For Each objDR As DataRow In gobjDatabase.GetDataTableByValues("SELECT Barcode, Name, TypeID FROM " & gobjDatabase.SQLWord(cnstrMetadataProfileTableName) & _
             " WHERE " & If(blnByLocation, "LocationID", "PersonID") & " = " & gobjDatabase.ParameterName("p0") & " ORDER BY ID", New Object() {intOwnerID}).Rows
                ' Only profiles of the given kind are checked, and the barcode comparison is exact
                ' and case-sensitive; officer AO1 scanned with F1 and F2, with F1, F2 and F3
                ' recorded there, reports F3.
                If objTypesHashTable.ContainsKey(intConvToInt(objDR("TypeID"))) AndAlso Not CType(colOwners(strOwner), ArrayList).Contains(strConvToStr(objDR("Barcode"))) Then
                    m_arrErrorReport.Add(eTransactionType.ToString.Substring(1) & ", census of " & If(blnByLocation, FormatLocation(strOwner), FormatAO(strOwner)) & ": " & _
                     strConvToStr(objDR("Barcode")) & " " & strConvToStr(objDR("Name")) & " is recorded there but was not scanned.")
                End If
            Next
        Next

    End Sub


    ''' <summary>The count of a type's unprocessed transactions by its button, and the error report.</summary>
    Private Sub PrintErrorReport(ByVal strTransactionType As String)

        ' The letter picks the label: C gives Asc(C) - Asc(A) = 2, lblCErrorMessage; the letters
        ' passed come from the enum names, A to G.
        Dim arrLabels() As Label = {lblAErrorMessage, lblBErrorMessage, lblCErrorMessage, lblDErrorMessage, lblEErrorMessage, lblFErrorMessage, lblGErrorMessage}
        If strTransactionType <> "" Then
            ' The type's transactions left waiting, without the census lines of the report.
            Dim intCount As Integer = GetTransactionsByType(strTransactionType, GetTransactionsFromFile()).Count
            arrLabels(Asc(strTransactionType) - Asc("A")).Text = If(intCount = 0, "", intCount & " in the error report")
        Else
            ' A new file: no count of the earlier one stays.
            For Each lblError As Label In arrLabels
                lblError.Text = ""
            Next
        End If
        ' The report shown is built from this request's entries only.
        lblErrorMessage.Text = GetHTMLErrorReport()

    End Sub

    Private Function GetHTMLErrorReport() As String

        ' With no entries the label is left empty rather than showing an empty table.
        If m_arrErrorReport.Count = 0 Then Return ""
        Dim objHTML As New StringBuilder("<table class=""tables""><tr><th>Error report (<a href=""javascript:window.print();"">print</a>)</th></tr>")
        For Each strError As String In m_arrErrorReport
            ' Each entry is HTML-encoded because it holds barcodes and names from the file and the
            ' database.
            objHTML.Append("<tr><td>" & System.Web.HttpUtility.HtmlEncode(strError) & "</td></tr>")
        Next
        Return objHTML.Append("</table>").ToString

    End Function

    Private Sub btnLogOff_Click(ByVal sender As Object, ByVal e As EventArgs)

        LogOff()

    End Sub

    ''' <summary>The session's transaction file is dropped and the user logged off (LOGOFF audit, session ended).</summary>
    Private Sub LogOff()

        ' The temporary folder and the application entry are keyed by the session ID, so both are
        ' removed before the user is logged off; Redirect comes last because it ends the response.
        clsFileInfo.CleanTempFolder(Application, Session.SessionID)
        Application.Remove(Session.SessionID)
        clsFormMain.LogOffUser(Application, Session, Me.Profile, True)
        Response.Redirect(clsSystemUIForms.cLOGIN)

    End Sub

    ''' <summary>The transactions waiting, by type, on the buttons that process them.</summary>
    Private Sub UpdateUIControls()

        lblTitle.Text = "Barcode menu"
        ' This read also sets m_objFileInfo for the rest of the request.
        Dim arrTransactions As ArrayList = GetTransactionsFromFile()
        lblProcessTransactions.Text = arrTransactions.Count & " transactions waiting."
        If arrTransactions.Count = 0 Then
            InactivateControls()
            Exit Sub
        End If
        Dim arrButtons() As Button = {btnA, btnB, btnC, btnD, btnE, btnF, btnG}
        For intLoop As Integer = 0 To arrButtons.Length - 1
            ' Chr(Asc(A) + 4) is E, so each button gets the count for its own letter, and a type
            ' with no lines leaves its button disabled.
            Dim intCount As Integer = GetTransactionsByType(Chr(Asc("A") + intLoop), arrTransactions).Count
            arrButtons(intLoop).Text = "Process (" & intCount & ")"
            arrButtons(intLoop).Enabled = intCount > 0
        Next
        For Each objCheckBox As CheckBox In New CheckBox() {chkFileCensusByAO, chkFileCensusByLocation, chkDocCensusByAO, chkBoxCensusByLocation}
            objCheckBox.Enabled = True
        Next

    End Sub

    ''' <summary>An upload needs a file chosen.</summary>
    Public Sub AddClientScripts()

        ' The script cancels the postback when no file is chosen; btnUpload_Click repeats the
        ' check on the server.
        btnUpload.OnClientClick = "if (!document.getElementById('fileTransactions').value) { alert('Choose the scanner\'s transaction file first.'); return false; }"

    End Sub

    ''' <summary>The configuration's save: the types chosen, as the types XML, sent to MDPTypes.asmx's SaveMDPXML.</summary>
    Private Sub AddLoadConfigurationScript()
        Const cNAMESPACE As String = "http://localhost/TORMEVEL/MDPTypes"
        ' The kinds object starts with all three element names, so the XML always holds all three,
        ' even empty, in the shape LoadTypes reads. Names are escaped once to be valid inside the
        ' types XML, and the whole XML is escaped again so it travels as the text of strXML. A 200
        ' response reloads the page path with a plain GET, which loads the saved types.
        ClientScript.RegisterClientScriptBlock(Me.GetType, "SaveMDPTypes", _
         "function saveMDPTypes() {" & _
         " var kinds = {'" & cFileTypes & "': '', '" & cDocumentTypes & "': '', '" & cBoxTypes & "': ''};" & _
         " var esc = function (s) { return s.replace(/&/g, '&amp;').replace(/</g, '&lt;').replace(/>/g, '&gt;').replace(/""/g, '&quot;'); };" & _
         " document.querySelectorAll('#tblConfigureTypes select').forEach(function (sel) { if (sel.value) kinds[sel.value] += '<Type ID=""' + sel.getAttribute('data-id') + '"">' + esc(sel.getAttribute('data-name')) + '</Type>'; });" & _
         " var xml = '<MDPTypes>'; for (var k in kinds) xml += '<' + k + '>' + kinds[k] + '</' + k + '>'; xml += '</MDPTypes>';" & _
         " var req = new XMLHttpRequest(); req.open('POST', 'WebService/MDPTypes.asmx', true);" & _
         " req.setRequestHeader('Content-Type', 'text/xml; charset=utf-8'); req.setRequestHeader('SOAPAction', '" & cNAMESPACE & "/SaveMDPXML');" & _
         " req.onload = function () { if (req.status == 200) location.href = location.pathname; else alert('The types were not saved.'); };" & _
         " req.send('<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body><SaveMDPXML xmlns=""" & cNAMESPACE & """><strXML>' + esc(xml) + '</strXML></SaveMDPXML></soap:Body></soap:Envelope>');" & _
         "}", True)
    End Sub

    ''' <summary>The item barcodes of the transactions, by owner barcode.</summary>
    Private Function GroupTransactions(ByVal eTransactionType As enumTransactionTypes, ByVal colTransactions As Microsoft.VisualBasic.Collection) As Hashtable

        ' Owner keys ignore case, so AO1 and ao1 form one group; item barcodes are kept as
        ' scanned, duplicates included.
        Dim colOwners As New Hashtable(StringComparer.OrdinalIgnoreCase)
        For Each arrTransaction As String() In colTransactions
            Dim strOwner As String = arrTransaction(enumTransactionParts.cOwnerBarcode)
            If Not colOwners.ContainsKey(strOwner) Then colOwners(strOwner) = New ArrayList
            CType(colOwners(strOwner), ArrayList).Add(arrTransaction(enumTransactionParts.cItemBarcode))
        Next
        Return colOwners

    End Function

    ''' <summary>Opens the configuration of which types are file folders, documents and boxes.</summary>
    Private Sub BtnConfigure_Click(sender As Object, e As EventArgs)

        ' Page_Load has already loaded the type tables, so the selects open on the current
        ' configuration; the table and the save function its button calls are produced together
        ' here.
        panConfigurationTypes.Visible = True
        LoadConfigureUC()
        AddLoadConfigurationScript()

    End Sub

    Private Function Implode(ByVal objCollection As ICollection, Optional ByVal strGlue As String = ", ") As String

        ' Each element's ToString is joined, and an empty collection gives an empty string.
        Return String.Join(strGlue, objCollection.Cast(Of Object))

    End Function

#End Region


End Class
