Option Explicit On 

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports TORMEVEL.Functions
Imports TORMEVEL.K1Constants
Imports Microsoft.Web.Services2.Saml
Imports System.Collections.Specialized

''' <summary>
''' The designer file holds the other half of this partial class and declares the page's controls. A
''' control removed from the markup must also leave that file, or this class will still refer to it.
''' </summary>
Public Class frmMask
    Inherits clsPageBase

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.CheckSessionTimedout = True
        Me.PageBase_Load()
        If Me.Profile Is Nothing Then Return
        If MaskPageInfo Is Nothing OrElse PageTable Is Nothing Then
            Response.Redirect(clsSystemUIForms.cMAIN)
            Return
        End If

        AddHandler btnOK.Click, AddressOf btnOK_Click1
        AddHandler btnBack.Click, AddressOf btnBack_Click1
        AddHandler btnNext.Click, AddressOf btnNext_Click
        AddHandler btnPrev.Click, AddressOf btnPrev_Click
        AddHandler btnYesSelectSequence.Click, AddressOf btnYesSelectSequence_Click
        AddHandler btnNoSelectSequence.Click, AddressOf btnNoSelectSequence_Click
        Me.CreateMessageBox(m_objMessageBox, phMessageBox)

        '* A record that another profile is modifying is not opened for Modify
        If Not IsPostBack AndAlso MaskPageInfo.MaskType = clsMaskPageInfo.enumMaskType.Modify AndAlso Not LockRecord() Then Return

        GetObjectCollections()
        If m_colMaskObjs Is Nothing Then
            LeaveWithMessage("The record no longer exists.")
            Return
        End If
        CreateControlList()

    End Sub

#End Region


#Region "Properties"


    Private Property MaskPageInfo() As clsMaskPageInfo
        Get
            ' The mask's state is the current page info of the session's history.
            If m_objMaskPageInfo Is Nothing Then m_objMaskPageInfo = TryCast(Me.PageInfo, clsMaskPageInfo)
            Return m_objMaskPageInfo
        End Get
        Set(Value As clsMaskPageInfo)
            m_objMaskPageInfo = Value
        End Set
    End Property

#End Region

    ' Private variables
    Private m_colMaskObjs As clsMaskObjDictionary

    ''' <summary>
    ''' Both link collections share the clsTableLinkInfoDictionary type. The type alone does not
    ''' tell them apart, so keep each collection with the method that fills it.
    ''' </summary>
    Private m_colTableLinkInfos As clsTableLinkInfoDictionary
    Private m_colForeignTableInfos As clsTableLinkInfoDictionary
    Private m_dtMaskOrder As DataTable
    Private m_objMaskPageInfo As clsMaskPageInfo
    Private ReadOnly m_colFieldLinks As New Hashtable
    Private ReadOnly m_colTableLinks As New Hashtable
    ' The name a saved search is saved under (Save search mask).
    Private m_txtSearchName As TextBox
    ' The record being saved, the record it was cloned from, and the save's transaction.
    Private m_intSaveID As Integer
    Private m_intSourceID As Integer
    Private m_objSaveTransaction As clsTransaction

    ''' <summary>
    ''' This is held as ucMessageBox, the user control type, rather than as a generic Control.
    ''' </summary>
    Private m_objMessageBox As ucMessageBox

#Region " Page Load "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If m_colMaskObjs Is Nothing Then Return
        If Not IsPostBack Then UpdateUIControls()
        AddClientScripts()

    End Sub

    ''' <summary>The record shown: the one at the page index among the selected IDs, in order; 0 on Add.</summary>
    Private Function CurrentID() As Integer
        If MaskPageInfo.SelectedIDs Is Nothing OrElse MaskPageInfo.SelectedIDs.Count = 0 Then Return 0
        Dim colIDs As New ArrayList(MaskPageInfo.SelectedIDs.Values)
        colIDs.Sort()
        Return CInt(colIDs(Math.Min(MaskPageInfo.PageIndex, colIDs.Count - 1)))
    End Function

    ''' <summary>Back to the page the mask came from, with a message for it.</summary>
    Private Sub LeaveWithMessage(ByVal strMessage As String)
        If PageInfos.Count > 1 Then PageInfos(PageInfos.Count - 2).MessageInfo = New clsMessageInfo(strMessage)
        Me.NavigateBack()
    End Sub

    ''' <summary>A message for the user when the page shows again.</summary>
    Private Sub ShowMessage(ByVal strMessage As String)
        MaskPageInfo.MessageInfo = New clsMessageInfo(strMessage)
    End Sub

#End Region

#Region " Record locks "

    Private Const m_cRECORDLOCK As String = "RecordLock_"

    ''' <summary>The application state key of the lock of one record.</summary>
    Private Shared Function RecordLockKey(ByVal objTable As clsTable, ByVal intID As Integer) As String
        Return m_cRECORDLOCK & objTable.Name & "_" & intID
    End Function

    ''' <summary>
    ''' Holds the record shown for this profile while it is modified. When another profile holds
    ''' it, the user goes back with a message that names the holder.
    ''' </summary>
    Private Function LockRecord() As Boolean
        Dim strKey As String = RecordLockKey(PageTable, CurrentID())
        Dim intHolder As Integer = intConvToInt(Application(strKey))

        If intHolder = Me.Profile.Person.ID Then Return True
        If Me.Profile.Lock_Record(Application, strKey, Session, New clsRecordLock(Me.Profile.ID, Me.Profile.ExternalID, Now, Session.SessionID)) Then Return True
        LeaveWithMessage("The record is being modified by " & clsPerson.GetItem(intHolder, gobjDatabase).Name & ".")
        Return False
    End Function

    Private Sub UnlockRecord()
        If MaskPageInfo.MaskType = clsMaskPageInfo.enumMaskType.Modify Then Me.Profile.UnLock_Record(Application, RecordLockKey(PageTable, CurrentID()), Session)
    End Sub

    ''' <summary>Drops the files uploaded in the session and their entry: once saved, or when the mask is left (Back, Next, Prev) so that the next record saved does not take them.</summary>
    Private Sub DropUploadedFiles()
        clsFileInfo.CleanTempFolder(Application, Session.SessionID)
        Application.Remove(Session.SessionID)
    End Sub

    ''' <summary>Releases every record the profile's person holds, as at log off.</summary>
    Public Shared Sub UnlockRecords(ByVal Application As System.Web.HttpApplicationState, ByVal Session As System.Web.SessionState.HttpSessionState, ByVal objProfile As clsProfile)
        If objProfile Is Nothing OrElse objProfile.Person Is Nothing Then Exit Sub
        For Each strKey As String In Application.AllKeys
            If strKey.StartsWith(m_cRECORDLOCK) AndAlso intConvToInt(Application(strKey)) = objProfile.Person.ID Then objProfile.UnLock_Record(Application, strKey, Session)
        Next
    End Sub

#End Region

#Region "Shared Support Functions"

    ''' <summary>
    ''' Members start at 1, so a variable of this type that is never assigned holds 0, which matches
    ''' no member. A Select Case over it falls through every named case. The same holds for the
    ''' other enums below.
    ''' </summary>
    Public Enum enumFieldSearchType
        NORMAL = 1
        RANGE = 2
    End Enum

    ''' <summary>
    ''' NORMAL is the default that GetMaskOrderDataTable uses when its caller gives no sort type.
    ''' </summary>
    Public Enum enumMaskSortType
        NORMAL = 1
        ONLYVISIBLE = 2
        ALL = 3
    End Enum

    Public Enum enumSavedSearchType
        FILTER = 1
        ADVANCED = 2
        ''' <summary>
        ''' Boolean is a Visual Basic keyword, so this member must stay in brackets wherever it is
        ''' declared or referenced.
        ''' </summary>
        [BOOLEAN] = 3
    End Enum

    ''' <summary>
    ''' These five names line up with the five values CreateDataRow takes: sort order, object type,
    ''' key, ID and visibility. They are Public, so other classes can look up these columns by the
    ''' same strings. Changing the text here changes the name every such lookup must use.
    ''' </summary>
    Public Const m_cCOL_SORTORDER As String = "SortOrder"
    Public Const m_cCOL_OBJTYPE As String = "ObjType"
    Public Const m_cCOL_KEY As String = "Key"
    Public Const m_cCOL_ID As String = "ID"
    Public Const m_cCOL_VISIBLE As String = "Visible"

    ''' <summary>
    ''' Each member pairs with one control builder. MASKOBJ goes with CreateMaskObjectControl,
    ''' ONETOMANY with CreateOneToManyLinkControl and MANYTOMANY with CreateManyToManyLinkControl.
    ''' This is the type CreateDataRow takes as eObjType.
    ''' </summary>
    Public Enum enumObjectType
        MASKOBJ = 1
        ONETOMANY = 2
        MANYTOMANY = 3
    End Enum

    ''' <summary>
    ''' Create a DataTable containing information about the Mask page.
    ''' </summary>
    Public Shared Function GetMaskOrderDataTable(ByVal objMaskPageInfo As clsMaskPageInfo, ByVal objTable As clsTable, Optional ByVal eSortType As enumMaskSortType = enumMaskSortType.NORMAL) As DataTable

        Dim dtMaskOrder As New DataTable
        dtMaskOrder.Columns.Add(m_cCOL_SORTORDER, GetType(Integer))
        dtMaskOrder.Columns.Add(m_cCOL_OBJTYPE, GetType(Integer))
        dtMaskOrder.Columns.Add(m_cCOL_KEY, GetType(String))
        dtMaskOrder.Columns.Add(m_cCOL_ID, GetType(Integer))
        dtMaskOrder.Columns.Add(m_cCOL_VISIBLE, GetType(Boolean))

        '* The fields in their sort order; only the visible ones when asked
        If objMaskPageInfo.MaskObjCollection IsNot Nothing Then
            For Each strKey As String In objMaskPageInfo.MaskObjCollection.Keys
                Dim objMask As clsMaskObj = objMaskPageInfo.MaskObjCollection(strKey)
                If eSortType <> enumMaskSortType.ONLYVISIBLE OrElse objMask.IsVisible Then
                    CreateDataRow(dtMaskOrder, objMask.Field.SortOrder, enumObjectType.MASKOBJ, strKey, objMask.FieldID, objMask.IsVisible)
                End If
            Next
        End If

        '* A parent record after the field that refers to it; the linked records after the fields
        If objMaskPageInfo.ForeignTableInfoCollection IsNot Nothing Then
            For Each strKey As String In objMaskPageInfo.ForeignTableInfoCollection.Keys
                Dim objField As clsField = objMaskPageInfo.ForeignTableInfoCollection(strKey).PrimeLinkField
                CreateDataRow(dtMaskOrder, objField.SortOrder, enumObjectType.ONETOMANY, strKey, objField.ID, True)
            Next
        End If
        If objMaskPageInfo.LinkTableInfoCollection IsNot Nothing Then
            For Each strKey As String In objMaskPageInfo.LinkTableInfoCollection.Keys
                CreateDataRow(dtMaskOrder, Integer.MaxValue, enumObjectType.MANYTOMANY, strKey, CInt(strKey), True)
            Next
        End If
        dtMaskOrder.DefaultView.Sort = m_cCOL_SORTORDER & ", " & m_cCOL_ID & ", " & m_cCOL_OBJTYPE
        Return dtMaskOrder

    End Function

    ''' <summary>
    ''' Shared, so it works only on the DataTable passed in and not on any page field.
    ''' </summary>
    Private Shared Function CreateDataRow(ByVal dtMaskOrder As DataTable, ByVal intSortOrder As Integer, ByVal eObjType As enumObjectType, ByVal strKey As String, ByVal intID As Integer, ByVal blnVisible As Boolean) As DataRow
        Return dtMaskOrder.Rows.Add(intSortOrder, CInt(eObjType), strKey, intID, blnVisible)
    End Function

    ''' <summary>
    ''' Update the label and infobutton based on the current Mask page
    ''' </summary>
    Protected Sub UpdateUIControls()

        Me.Title = PageTable.Name & ": " & MaskPageInfo.MaskType.ToString
        LoadButton(btnOK, clsDBConstants.Buttons.cBTNOK)
        LoadButton(btnBack, clsDBConstants.Buttons.cBTNBACK)
        LoadButton(btnCalOK, clsDBConstants.Buttons.cBTNOK)
        LoadButton(btnCalCancel, clsDBConstants.Buttons.cBTNCANCEL)
        btnOK.Visible = (MaskPageInfo.MaskType <> clsMaskPageInfo.enumMaskType.View)

        '* Next and Prev page through the selected records
        trNextPrev.Visible = MaskPageInfo.SelectedIDs IsNot Nothing AndAlso MaskPageInfo.SelectedIDs.Count > 1
        btnPrev.Visible = MaskPageInfo.PageIndex > 0
        btnNext.Visible = MaskPageInfo.SelectedIDs IsNot Nothing AndAlso MaskPageInfo.PageIndex < MaskPageInfo.SelectedIDs.Count - 1

    End Sub

    ''' <summary>
    ''' Get the maskobjects (fields), FieldLinks and TableLinks that are unique to
    ''' The selected and current table.
    ''' </summary>
    Private Sub GetObjectCollections()
        GetMaskCollection()
        If m_colMaskObjs IsNot Nothing AndAlso IsRecordMask() Then
            GetForeignTableCollection()
            GetLinkTableCollection()
        End If
    End Sub

    ''' <summary>Whether the mask shows one record (rather than a search form or records of another table).</summary>
    Private Function IsRecordMask() As Boolean
        Select Case MaskPageInfo.MaskType
            Case clsMaskPageInfo.enumMaskType.Metadata, clsMaskPageInfo.enumMaskType.Range, clsMaskPageInfo.enumMaskType.SaveSearch, _
             clsMaskPageInfo.enumMaskType.Move, clsMaskPageInfo.enumMaskType.Request
                Return False
        End Select
        Return True
    End Function

    ''' <summary>Whether the mask is a search form over the search it came from (Range, Save search).</summary>
    Private Function IsSearchForm() As Boolean
        Return MaskPageInfo.MaskType = clsMaskPageInfo.enumMaskType.Range OrElse MaskPageInfo.MaskType = clsMaskPageInfo.enumMaskType.SaveSearch
    End Function

    ''' <summary>Whether the masks start with a stored record's values: the one shown, or the one cloned.</summary>
    Private Function ShowsRecord() As Boolean
        Select Case MaskPageInfo.MaskType
            Case clsMaskPageInfo.enumMaskType.View, clsMaskPageInfo.enumMaskType.Modify, clsMaskPageInfo.enumMaskType.Delete, _
             clsMaskPageInfo.enumMaskType.Clone, clsMaskPageInfo.enumMaskType.CloneAutofill
                Return CurrentID() > 0
        End Select
        Return False
    End Function

    Private Shared Function IsDocumentField(ByVal objField As clsField) As Boolean
        Return objField.DataType = SqlDbType.Image OrElse objField.DataType = SqlDbType.VarBinary OrElse objField.DataType = SqlDbType.Binary
    End Function

    ''' <summary>
    ''' Get the maskobjects (fields) that are unique to the selected and current table.
    ''' </summary>
    Private Sub GetMaskCollection()

        Dim eType As clsMaskPageInfo.enumMaskType = MaskPageInfo.MaskType

        '* An existing (or cloned) record's fields start with its values, the others empty
        If ShowsRecord() Then
            m_colMaskObjs = clsMaskObj.CreateMaskObjCollection(PageTable, Me, PageTable.Fields, CurrentID(), Me.Profile, eType, GetTypeID(CurrentID()), MaskPageInfo, Session, Application)
        Else
            m_colMaskObjs = clsMaskObj.CreateMaskObjCollection(PageTable, Me, PageTable.Fields, Me.Profile, eType, GetTypeID(0), MaskPageInfo, Session, Application)
        End If
        If m_colMaskObjs Is Nothing Then Exit Sub

        Dim colKept As clsMaskObjDictionary = MaskPageInfo.MaskObjCollection
        Dim colFilters As clsMaskObjDictionary = If(IsSearchForm() AndAlso MaskPageInfo.SearchPageInfo IsNot Nothing, MaskPageInfo.SearchPageInfo.FilterData, Nothing)
        For Each strKey As String In m_colMaskObjs.Keys
            Dim objMask As clsMaskObj = m_colMaskObjs(strKey)
            objMask.MaskPageInfo = MaskPageInfo
            objMask.AutoNumberFormat = objMask.Field.AutoNumberFormat
            objMask.IsVisible = IsFieldVisible(objMask, MaskPageInfo)
            objMask.CreateControl1(Me)
            If objMask.IsRangeControl Then objMask.CreateControl2(Me)
            If colKept IsNot Nothing AndAlso colKept.Contains(strKey) Then
                ' Back on the mask (after a post, a linked record or a search it opened): the values entered stay.
                objMask.ControlValue1.Text = colKept(strKey).ControlValue1.Text
                If objMask.ControlValue2 IsNot Nothing AndAlso colKept(strKey).ControlValue2 IsNot Nothing Then objMask.ControlValue2.Text = colKept(strKey).ControlValue2.Text
            ElseIf colFilters IsNot Nothing AndAlso colFilters.Contains(strKey) Then
                objMask.ControlValue1.Text = colFilters(strKey).ControlValue1.Text
                If objMask.ControlValue2 IsNot Nothing AndAlso colFilters(strKey).ControlValue2 IsNot Nothing Then objMask.ControlValue2.Text = colFilters(strKey).ControlValue2.Text
            ElseIf eType = clsMaskPageInfo.enumMaskType.Clone AndAlso objMask.AutoNumberFormat IsNot Nothing Then
                ' A clone takes the next number of the format.
                objMask.ControlValue1.Text = ""
            ElseIf clsMaskPageInfo.IsAddMaskType(eType) AndAlso eType <> clsMaskPageInfo.enumMaskType.Clone _
             OrElse eType = clsMaskPageInfo.enumMaskType.Move OrElse eType = clsMaskPageInfo.enumMaskType.Request Then
                ApplyAutoFill(objMask)
                If eType = clsMaskPageInfo.enumMaskType.CloneAutofill AndAlso objMask.AutoNumberFormat IsNot Nothing Then objMask.ControlValue1.Text = ""
            End If
        Next
        MaskPageInfo.MaskObjCollection = m_colMaskObjs

    End Sub

    ''' <summary>The value a field's auto-fill rule gives it on Add (auto-numbers are given when the record is saved).</summary>
    Private Sub ApplyAutoFill(ByVal objMask As clsMaskObj)

        Dim objAutoFill As clsAutoFill = objMask.Field.AutoFill
        Dim strValue As String = Nothing

        If objAutoFill Is Nothing Then Exit Sub
        objMask.HasAutoFill = True
        Select Case objAutoFill.FillType
            Case clsDBConstants.clsAutoFillTypes.TODAY_DATE
                strValue = Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            Case clsDBConstants.clsAutoFillTypes.DAYS_FROM_DATE
                strValue = Today.AddDays(CInt(objAutoFill.Value)).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            Case clsDBConstants.clsAutoFillTypes.WEEKS_FROM_DATE
                strValue = Today.AddDays(7 * CInt(objAutoFill.Value)).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            Case clsDBConstants.clsAutoFillTypes.MONTHS_FROM_DATE
                strValue = Today.AddMonths(CInt(objAutoFill.Value)).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            Case clsDBConstants.clsAutoFillTypes.YEARS_FROM_DATE
                strValue = Today.AddYears(CInt(objAutoFill.Value)).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            Case clsDBConstants.clsAutoFillTypes.LOGGED_IN_PERSON
                strValue = CStr(Me.Profile.Person.ID)
            Case clsDBConstants.clsAutoFillTypes.LOGGED_PERSON_SECURITYID
                strValue = CStr(Me.Profile.Person.SecurityID)
            Case clsDBConstants.clsAutoFillTypes.LOGGED_IN_USER_PROFILE
                strValue = CStr(Me.Profile.ID)
            Case clsDBConstants.clsAutoFillTypes.USER_VALUE
                strValue = objAutoFill.Value
        End Select
        If strValue IsNot Nothing Then objMask.ControlValue1.Text = strValue

    End Sub

    ''' <summary>
    ''' Retrieves the Selected table ID
    ''' </summary>
    Private Function GetTableID() As Integer
        Return PageTable.ID
    End Function

    ''' <summary>
    ''' Get all FieldLinks that Link to unique FK Tables from the Current Mask table.  
    ''' These are FieldLinks that originate from this mask's table 
    ''' (either Group or Select).
    ''' </summary>
    ''' <remarks>This is a list of one to many links to the parent object.</remarks>
    Private Sub GetForeignTableCollection()

        ' Each field of this table that refers to another table's record: its parent record.
        m_colForeignTableInfos = New clsTableLinkInfoDictionary
        For Each objLink As clsFieldLink In clsFieldLink.GetForeignLinks(PageTable, gobjDatabase).Values
            Dim objInfo As New clsTableLinkInfo
            objInfo.PrimeTable = PageTable
            objInfo.PrimeLinkField = objLink.RightField
            objInfo.ForeignTable = objLink.LeftTable
            objInfo.ForeignLinkField = objLink.LeftField
            m_colForeignTableInfos.Add(objLink.RightField.Name, objInfo)
            m_colFieldLinks(objLink.RightField.Name) = objLink
        Next
        MaskPageInfo.ForeignTableInfoCollection = m_colForeignTableInfos

    End Sub

    ''' <summary>
    ''' Get all FieldLinks that Link to Unqiue tables, that were created as link and not
    ''' as the child table in a select FieldLink
    ''' </summary>
    ''' <remarks>This is a list of one to many links according to the child object</remarks>
    Private Sub GetLinkTableCollection()

        Dim colTables As clsTableDictionary = CType(Application("Tables"), clsTableDictionary)

        ' Each link table between this table and another: the records linked to this one, kept
        ' (with the links added and removed) until the record is saved.
        m_colTableLinkInfos = If(MaskPageInfo.LinkTableInfoCollection, New clsTableLinkInfoDictionary)
        For Each objLink As clsTableLink In clsTableLink.GetLinkTables(PageTable, gobjDatabase).Values
            Dim strKey As String = objLink.ID.ToString
            Dim objInfo As clsTableLinkInfo = m_colTableLinkInfos(strKey)
            If objInfo Is Nothing Then
                objInfo = New clsTableLinkInfo
                objInfo.PrimeTable = PageTable
                objInfo.LinkTable = colTables.Item(objLink.ExternalID)
                objInfo.ForeignTable = colTables.Item(objLink.ForeignTableID)
                objInfo.PrimeLinkField = New clsField(objInfo.LinkTable.ID, objLink.ID, gobjDatabase)
                objInfo.ForeignLinkField = New clsField(objInfo.LinkTable.ID, objLink.ForeignFieldID, gobjDatabase)
                objInfo.IsExpanded = True
                objInfo.LinkValues = LinkedRecords(objInfo, If(ShowsRecord(), CurrentID(), 0), clsTableLinkInfo.enumLinkStatus.Unchanged)
                m_colTableLinkInfos.Add(strKey, objInfo)
            End If
            m_colTableLinks(strKey) = objLink

            ' The records picked through the search become new links.
            If objInfo.TempInsertedLinkIDs IsNot Nothing Then
                For Each strID As String In objInfo.TempInsertedLinkIDs.Keys
                    ' A link removed and picked again before the save is kept.
                    For Each objRow As DataRow In objInfo.LinkValues.Select("ID = " & CInt(strID) & " AND " & clsTableLinkInfo.enumTLStatus.TLStatus.ToString & " = '" & clsTableLinkInfo.enumLinkStatus.Deleted.ToString & "'")
                        objRow(clsTableLinkInfo.enumTLStatus.TLStatus.ToString) = clsTableLinkInfo.enumLinkStatus.Unchanged.ToString
                    Next
                    If objInfo.LinkValues.Select("ID = " & CInt(strID)).Length = 0 Then
                        objInfo.LinkValues.Merge(LinkedRecords(objInfo, -CInt(strID), clsTableLinkInfo.enumLinkStatus.NewLink))
                    End If
                Next
                objInfo.TempInsertedLinkIDs = Nothing
            End If
        Next
        If clsMaskPageInfo.IsAddMaskType(MaskPageInfo.MaskType) AndAlso MaskPageInfo.LinkTableInfoCollection Is Nothing AndAlso ShowsRecord() Then LoadCloneLinkTables(CurrentID())
        MaskPageInfo.LinkTableInfoCollection = m_colTableLinkInfos

    End Sub

    ''' <summary>
    ''' The records of the link's other table linked to record intID (or, for a negative number,
    ''' that one record), each with its link status.
    ''' </summary>
    Private Function LinkedRecords(ByVal objInfo As clsTableLinkInfo, ByVal intID As Integer, ByVal eStatus As clsTableLinkInfo.enumLinkStatus) As DataTable
        Dim strSQL As String = "SELECT f.*, '" & eStatus.ToString & "' AS " & clsTableLinkInfo.enumTLStatus.TLStatus.ToString & " FROM " & gobjDatabase.SQLWord(objInfo.ForeignTable.Name) & " f WHERE "
        If intID < 0 Then
            strSQL &= "f.ID = " & gobjDatabase.ParameterName("p0")
        Else
            strSQL &= "f.ID IN (SELECT " & gobjDatabase.SQLWord(objInfo.ForeignLinkField.Name) & " FROM " & gobjDatabase.SQLWord(objInfo.LinkTable.Name) _
             & " WHERE " & gobjDatabase.SQLWord(objInfo.PrimeLinkField.Name) & " = " & gobjDatabase.ParameterName("p0") & ")"
        End If
        Dim dtRecords As DataTable = gobjDatabase.GetDataTableByValues(strSQL & " ORDER BY f.ID", New Object() {Math.Abs(intID)})
        dtRecords.PrimaryKey = New DataColumn() {dtRecords.Columns("ID")}
        dtRecords.Columns(clsTableLinkInfo.enumTLStatus.TLStatus.ToString).ReadOnly = False
        Return dtRecords
    End Function

#End Region

#Region " Link Management"

    ''' <summary>
    ''' The link table object is loaded from the table link indicated by the intSelectedID.
    ''' This function will retrieve all tablelink objects where the intSelectedID is the child, but they were never 
    ''' assigned by link name to the selected mask.  These links are associated with the 'Many' objects in Many to One relationships.
    ''' </summary>
    ''' <param name="intSelectedID">Using the SelectedID instead of SelectedTable is important, because a mask could have more than one tablelink Child to itself.</param>
    Private Sub LoadCloneLinkTables(ByVal intSelectedID As Integer)
        ' The clone is linked to the records the record it copies is linked to.
        For Each objInfo As clsTableLinkInfo In m_colTableLinkInfos.Values
            objInfo.LinkValues = LinkedRecords(objInfo, intSelectedID, clsTableLinkInfo.enumLinkStatus.NewLink)
        Next
    End Sub

    ''' <summary>
    ''' Add all client-side scripts to the page.
    ''' </summary>
    Public Sub AddClientScripts()

        ClientScript.RegisterClientScriptBlock(Me.GetType, "MaskMonths", CreateMonthArray(), True)
        ClientScript.RegisterClientScriptBlock(Me.GetType, "MaskValidation", AddValidationScript(MaskPageInfo.MaskType), True)
        ClientScript.RegisterStartupScript(Me.GetType, "MaskOnload", AddWindowOnloadCS() & AddCheckBoxScript() & AddSpellCheckScript(), True)
        If MaskPageInfo.MaskType = clsMaskPageInfo.enumMaskType.Delete Then
            btnOK.FunctionOnClick = "return confirm('Delete this record?');"
        Else
            btnOK.FunctionOnClick = "return validateMask();"
        End If

    End Sub

    ''' <summary>
    ''' Create a string of code to initialize all clone addresses
    ''' associated with main controls on this page.
    ''' </summary>
    Private Function AddWindowOnloadCS() As String
        ' The first field that takes an entry has the focus.
        Return "window.addEventListener('load', function () { var objField = document.querySelector('#tbMask input[type=text]:not([readonly]), #tbMask textarea:not([readonly])'); if (objField) { objField.focus(); } });"
    End Function

    ''' <summary>
    ''' Create an array of consts in javascript which is used
    ''' to toggle onscreen calendar elements.
    ''' </summary>
    Private Function CreateMonthArray() As String
        Dim colMonths As New ArrayList
        For intLoop As Integer = 0 To 11
            colMonths.Add("'" & Globalization.CultureInfo.InvariantCulture.DateTimeFormat.MonthNames(intLoop) & "'")
        Next
        Return "var g_arrMonths = [" & String.Join(", ", CType(colMonths.ToArray(GetType(String)), String())) & "];"
    End Function
    ''' <summary>
    ''' Pass the JavaScript function to each checkbox.
    ''' </summary>
    Public Function AddCheckBoxScript() As String
        ' A field with a check box is taken only when its box is ticked.
        Dim strScript As String = ""
        For Each objMask As clsMaskObj In m_colMaskObjs.Values
            If objMask.CheckBox IsNot Nothing AndAlso objMask.CheckBoxScript <> "" Then strScript &= "findControl('" & objMask.CheckBox.ClientID & "').onclick = function () { " & objMask.CheckBoxScript & " };"
        Next
        Return strScript
    End Function
    ''' <summary>
    ''' ToggleSpell
    ''' This function renames references to SpellCheck instances on clone pages
    ''' so that individual objects can change the names of their toolbars.
    ''' </summary>
    Public Function AddSpellCheckScript() As String
        ' No spell checker is installed with the pages (clsDBConstants.enmSpellCheck_TypeID.None).
        Return ""
    End Function


    ''' <summary>
    ''' validateMask(): before the post, every mandatory field must have a value (an auto-number
    ''' may be left for the format on Add) and the validators must pass.
    ''' </summary>
    Private Function AddValidationScript(ByVal eMaskType As clsMaskPageInfo.enumMaskType) As String

        Dim colMandatory As New ArrayList
        If clsMaskPageInfo.IsAddModifyMaskType(eMaskType) Then
            For Each objMask As clsMaskObj In m_colMaskObjs.Values
                If objMask.IsVisible AndAlso objMask.Field.IsMandatory AndAlso Not (objMask.AutoNumberFormat IsNot Nothing AndAlso clsMaskPageInfo.IsAddMaskType(eMaskType)) Then
                    colMandatory.Add("['" & objMask.UserControl1.ClientID & "', '" & System.Web.HttpUtility.JavaScriptStringEncode(objMask.Field.CaptionText) & "']")
                End If
            Next
        End If
        Return "function validateMask() { return checkMandatoryFields([" & String.Join(", ", CType(colMandatory.ToArray(GetType(String)), String())) & "]); }"

    End Function

#End Region

#Region " Create Controls "

    ''' <summary>
    ''' Creates controls on the page via a PlaceHolder, usually a PlaceHolder.
    ''' </summary>
    Private Sub CreateControlList()

        Dim objTitle As New TableCell
        objTitle.ColumnSpan = 3
        objTitle.Controls.Add(New LiteralControl("<h2>" & System.Web.HttpUtility.HtmlEncode(PageTable.Name & ": " & MaskPageInfo.MaskType.ToString) & "</h2>"))
        tbMask.Rows.Add(New TableRow)
        tbMask.Rows(0).Cells.Add(objTitle)

        '* The name a search is saved under
        If MaskPageInfo.MaskType = clsMaskPageInfo.enumMaskType.SaveSearch Then
            Dim objRow As New TableRow
            m_txtSearchName = New TextBox
            m_txtSearchName.ID = "txtSearchName"
            objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, New LiteralControl("Search name")))
            objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, New LiteralControl("")))
            objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, m_txtSearchName))
            tbMask.Rows.Add(objRow)
        End If

        m_dtMaskOrder = GetMaskOrderDataTable(MaskPageInfo, PageTable, enumMaskSortType.ONLYVISIBLE)
        For Each objDRV As DataRowView In m_dtMaskOrder.DefaultView
            Select Case CType(objDRV(m_cCOL_OBJTYPE), enumObjectType)
                Case enumObjectType.MASKOBJ
                    CreateMaskObjectControl(m_colMaskObjs(CStr(objDRV(m_cCOL_KEY))))
                Case enumObjectType.ONETOMANY
                    CreateOneToManyLinkControl(CType(m_colFieldLinks(CStr(objDRV(m_cCOL_KEY))), clsFieldLink))
                Case enumObjectType.MANYTOMANY
                    CreateManyToManyLinkControl(CType(m_colTableLinks(CStr(objDRV(m_cCOL_KEY))), clsTableLink))
            End Select
        Next

    End Sub

#Region " Create MaskObj Controls "

    ''' <summary>
    ''' Determines whether a MaskObj should have a TextBox created for it, based on its ViewControl
    ''' and other attributes.
    ''' </summary>
    Private Function IsFieldVisible(ByVal objMaskObj As clsMaskObj, ByVal objMaskPageInfo As clsMaskPageInfo) As Boolean
        ' The record's own ID and fields that are not columns are not entered; nor are the
        ' records a movement or request is of (the selected ones), or documents in a search form.
        If objMaskObj.Field.IsIdentityField OrElse Not objMaskObj.Field.IsInDB Then Return False
        If (objMaskPageInfo.MaskType = clsMaskPageInfo.enumMaskType.Move OrElse objMaskPageInfo.MaskType = clsMaskPageInfo.enumMaskType.Request) _
         AndAlso String.Equals(objMaskObj.Field.Name, gobjDatabase.SystemField.cPHYSICALID, StringComparison.OrdinalIgnoreCase) Then Return False
        Return Not (IsDocumentField(objMaskObj.Field) AndAlso Not IsRecordMask())
    End Function
    ''' <summary>
    ''' Checks to make certain that a blob's values are in the proper form for binary data saving.
    ''' </summary>
    ''' <param name="objMaskObj">The mask object's definition</param>
    Private Function InvalidBlob(ByVal objMaskObj As clsMaskObj) As Boolean
        ' The file uploaded for the field must still be in the session's temporary folder.
        Dim objFileInfo As clsFileInfo = clsFileInfo.GetFileInfo(Application, Session.SessionID, objMaskObj.Field.ID.ToString)
        Return objFileInfo IsNot Nothing AndAlso Not IO.File.Exists(objFileInfo.FileAndPath)
    End Function
    ''' <summary>
    ''' if a mask object is a field (as opposed to a link) - create 
    ''' a label &amp; validated text box (if not pertinent info)
    ''' Make sure that the columns are in correct sort order.
    ''' </summary>
    Private Sub CreateMaskObjectControl(ByVal objMaskObj As clsMaskObj)

        Dim objRow As New TableRow
        Dim objHeight As HtmlGenericControl = CreateHeightControl("1", objMaskObj.Field)

        objMaskObj.UserControl1.ID = "uc" & objMaskObj.Field.Name
        objHeight.Controls.Add(objMaskObj.UserControl1)
        If objMaskObj.IsRangeControl Then
            objMaskObj.CreateControl2(Me)
            objMaskObj.UserControl2.ID = "uc" & objMaskObj.Field.Name & "_2"
            objHeight.Controls.Add(CreateRangeLabel(objMaskObj.FieldID))
            objHeight.Controls.Add(objMaskObj.UserControl2)
        End If
        objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, CreateHeaderLabel(objMaskObj, MaskPageInfo.MaskType)))
        objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, If(CType(objMaskObj.CheckBox, Control), CreateMandatoryElement(objMaskObj))))
        objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, objHeight))
        tbMask.Rows.Add(objRow)

        '* The controls show the values once they are on the page
        For Each objUC As clsMaskUserControlBase In New clsMaskUserControlBase() {objMaskObj.UserControl1, objMaskObj.UserControl2}
            If objUC IsNot Nothing Then
                objUC.Initialize()
                objUC.CreateScripts()
            End If
        Next

    End Sub

#End Region


#Region " Create FieldLink Controls "

    ''' <summary>
    ''' Create a single object to show a one to many link with some kind of data grid.
    ''' </summary>
    Private Sub CreateOneToManyLinkControl(ByVal objLink As clsFieldLink)

        Dim objRow As New TableRow
        Dim objInfo As clsTableLinkInfo = m_colForeignTableInfos(objLink.RightField.Name)
        Dim ucForeign As ucForeignTable = CType(LoadControl("ucForeignTable.ascx"), ucForeignTable)

        ucForeign.ID = "ft" & objLink.ID
        ucForeign.PageBase = Me
        ucForeign.UIFormInfo = Me.UIFormInfo
        ucForeign.FieldLink = objLink
        ucForeign.TableLinkInfo = objInfo
        ucForeign.TableCollection = CType(Application("Tables"), clsTableDictionary)
        objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, CreateForeignTableLabel(objLink, objInfo)))
        objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, New LiteralControl("")))
        objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, ucForeign))
        tbMask.Rows.Add(objRow)

    End Sub

#End Region



#Region " Create TableLink Controls "

    ''' <summary>
    ''' Adds the table link objects onto the page.
    ''' </summary>
    Private Sub CreateManyToManyLinkControl(ByVal objLink As clsTableLink)

        Dim objRow As New TableRow
        Dim objInfo As clsTableLinkInfo = m_colTableLinkInfos(objLink.ID.ToString)
        Dim ucLinks As ucLinkTable = CType(LoadControl("ucLinkTable.ascx"), ucLinkTable)

        ucLinks.ID = "lt" & objLink.ID
        ucLinks.PageBase = Me
        ucLinks.UIFormInfo = Me.UIFormInfo
        ucLinks.TableLinkInfo = objInfo
        objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, CreateLinkTableLabel(objLink, objInfo)))
        objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, New LiteralControl("")))
        objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, ucLinks))
        tbMask.Rows.Add(objRow)
        ucLinks.BindDataGrid()
        ucLinks.CreateScripts()
        ucLinks.ButtonSelect.Visible = clsMaskPageInfo.IsAddModifyMaskType(MaskPageInfo.MaskType)

    End Sub

#End Region

#Region " Data Display "

    Private Function CreateTableCell(ByVal enumVA As VerticalAlign, ByVal enumHA As HorizontalAlign, ByVal objWidth As Unit, ByVal objControl As Control) As TableCell
        Dim objCell As New TableCell
        objCell.VerticalAlign = enumVA
        objCell.HorizontalAlign = enumHA
        objCell.Width = objWidth
        objCell.Controls.Add(objControl)
        Return objCell
    End Function

#End Region

#End Region

#Region " Mask MaskObj Data Display "

    ''' <summary>
    ''' Checks a MaskObj against the hidden field list for this page and either displays
    ''' its column name or the display name.
    ''' </summary>
    ''' <param name="objMask">Mask object from which to take the field or header.</param>
    ''' <param name="eMaskType">Which list to use for hidden fields.</param>
    Public Function CreateHeaderLabel(ByVal objMask As clsMaskObj, ByVal eMaskType As clsMaskPageInfo.enumMaskType) As Label
        Dim lblHeader As New Label
        lblHeader.ID = "lbl" & objMask.Field.Name
        lblHeader.Text = System.Web.HttpUtility.HtmlEncode(objMask.Field.CaptionText)
        Return lblHeader
    End Function

    Public Function CreateMandatoryElement(ByVal objMask As clsMaskObj) As Label
        ' A star marks a field that must be filled in.
        Dim lblMandatory As New Label
        lblMandatory.CssClass = "error"
        If objMask.Field.IsMandatory AndAlso clsMaskPageInfo.IsAddModifyMaskType(MaskPageInfo.MaskType) Then lblMandatory.Text = "*"
        Return lblMandatory
    End Function

#Region " Link Header Labels "

    ''' <summary>
    ''' Create a label for a many to many link.
    ''' </summary>
    ''' <param name="objLink">The link</param>
    ''' <param name="objTableLinkInfo">The related link info object</param>
    Public Function CreateLinkTableLabel(ByVal objLink As clsTableLink, ByVal objTableLinkInfo As clsTableLinkInfo) As Label
        Dim lblLink As New Label
        lblLink.ID = "lblLink" & objLink.ID
        lblLink.Text = System.Web.HttpUtility.HtmlEncode(If(objLink.Caption Is Nothing OrElse objLink.Caption.Name = "", objTableLinkInfo.ForeignTable.Name, objLink.Caption.Name))
        Return lblLink
    End Function

    ''' <summary>
    ''' Create a label for a one to many foreign table link.
    ''' </summary>
    ''' <param name="objFieldLink">Original fieldlink</param>
    ''' <param name="objTLI">Linked TLI from the fieldlink</param>
    Public Function CreateForeignTableLabel(ByVal objFieldLink As clsFieldLink, ByVal objTLI As clsTableLinkInfo) As Label
        Dim lblLink As New Label
        lblLink.ID = "lblForeign" & objFieldLink.ID
        lblLink.Text = System.Web.HttpUtility.HtmlEncode(If(objTLI.ForeignTable.CaptionClass Is Nothing, objTLI.ForeignTable.Name, objTLI.ForeignTable.CaptionClass.Name))
        Return lblLink
    End Function

#End Region

    Public Function CreateRangeLabel(ByVal intID As Integer) As Label
        Dim lblRange As New Label
        lblRange.ID = "lblRange" & intID
        lblRange.Text = " to "
        Return lblRange
    End Function

    ''' <summary>The block a field's control sits in, as high as the control: taller for a long text.</summary>
    Public Function CreateHeightControl(ByVal strAddition As String, ByVal objField As clsField) As HtmlGenericControl
        Dim objBlock As New HtmlGenericControl("div")
        objBlock.ID = "div" & objField.ID & "_" & strAddition
        objBlock.Style("min-height") = If(objField.Length > 255, "5em", "1.6em")
        Return objBlock
    End Function

#End Region

#Region " Data Save "

    ''' <summary>
    ''' Determines whether a requestsatisfied type field has a value
    ''' Updates to the current time if it does
    ''' </summary>
    Private Sub UpdateRequestSatisfiedDate(ByVal objMaskPageInfo As clsMaskPageInfo, ByVal objTransaction As clsTransaction)

        Dim strField As String = gobjDatabase.SystemField.cSATISFIEDDATE
        For Each objMask As clsMaskObj In objMaskPageInfo.MaskObjCollection.Values
            If String.Equals(objMask.Field.Name, strField, StringComparison.OrdinalIgnoreCase) AndAlso objMask.ControlValue1.Text.Trim <> "" Then
                objMask.ControlValue1.Text = Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            End If
        Next

    End Sub

#Region " Standard BackEnd Processes "

    Private Sub btnBack_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        UnlockRecord()
        DropUploadedFiles()
        Me.NavigateBack()

    End Sub

    Private Sub btnOK_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If MaskPageInfo.MaskType = clsMaskPageInfo.enumMaskType.View Then
            Me.NavigateBack()
        ElseIf Not Page.IsValid Then
            Exit Sub
        ElseIf IsSearchForm() Then
            '* The search before takes the mask's values as its filters (ranges), or saves them
            MaskPageInfo.SearchPageInfo.FilterData = FilterMasks()
            MaskPageInfo.SearchPageInfo.FirstRow = 0
            If MaskPageInfo.MaskType = clsMaskPageInfo.enumMaskType.SaveSearch Then CreateUpdateLinkedSearch(MaskPageInfo)
            Me.NavigateBack()
        ElseIf SaveData() Then
            UnlockRecord()
            Me.NavigateBack()
        End If

    End Sub

    ''' <summary>
    ''' The masks with a value, as search filters: dates written year-month-day as the database
    ''' compares them. A range of the search stays as it is where the mask has no "to" value (Save search).
    ''' </summary>
    Private Function FilterMasks() As clsMaskObjDictionary
        FilterMasks = New clsMaskObjDictionary
        Dim colSearch As clsMaskObjDictionary = MaskPageInfo.SearchPageInfo.FilterData
        For Each strKey As String In m_colMaskObjs.Keys
            Dim objMask As clsMaskObj = m_colMaskObjs(strKey)
            If objMask.ControlValue2 Is Nothing AndAlso colSearch IsNot Nothing AndAlso colSearch.Contains(strKey) AndAlso colSearch(strKey).IsRangeControl Then
                FilterMasks.Add(strKey, colSearch(strKey))
            ElseIf objMask.IsVisible AndAlso objMask.ControlValue1.Text.Trim <> "" Then
                For Each objValue As clsMaskControlValue In New clsMaskControlValue() {objMask.ControlValue1, objMask.ControlValue2}
                    If objValue IsNot Nothing AndAlso objValue.Text <> "" AndAlso TypeOf GetMaskValue(objMask.Field.DataType, objValue.Text) Is Date Then
                        objValue.Text = CDate(GetMaskValue(objMask.Field.DataType, objValue.Text)).ToString("yyyy-MM-dd")
                    End If
                Next
                FilterMasks.Add(strKey, objMask)
            End If
        Next

    End Function

    ''' <summary>
    ''' Adds, changes or deletes the record in one transaction, with its auto-numbers and its audit
    ''' record; False, with a message for the user, when it is refused.
    ''' </summary>
    Private Function SaveData() As Boolean

        Dim eType As clsMaskPageInfo.enumMaskType = MaskPageInfo.MaskType
        Dim blnAdd As Boolean = clsMaskPageInfo.IsAddMaskType(eType) OrElse eType = clsMaskPageInfo.enumMaskType.Move OrElse eType = clsMaskPageInfo.enumMaskType.Request
        Dim intID As Integer = CurrentID()
        Dim objTransaction As clsTransaction

        '* Mandatory fields (an auto-number is given on Add when it is left empty)
        If eType <> clsMaskPageInfo.enumMaskType.Delete AndAlso eType <> clsMaskPageInfo.enumMaskType.Metadata Then
            For Each objMask As clsMaskObj In m_colMaskObjs.Values
                If objMask.IsVisible AndAlso objMask.Field.IsMandatory AndAlso objMask.ControlValue1.Text.Trim = "" _
                 AndAlso Not (blnAdd AndAlso objMask.AutoNumberFormat IsNot Nothing) Then
                    ShowMessage(objMask.Field.CaptionText & " must be filled in.")
                    Return False
                End If
            Next
        End If

        objTransaction = gobjDatabase.BeginTransaction()
        Try
            Select Case eType
                Case clsMaskPageInfo.enumMaskType.Delete
                    gobjDatabase.ExecuteByValues("DELETE FROM " & gobjDatabase.SQLWord(PageTable.Name) & " WHERE ID = " & gobjDatabase.ParameterName("p0"), New Object() {intID}, objTransaction)
                    CreateAuditTrailRecord(eType, intID, "", objTransaction)
                Case clsMaskPageInfo.enumMaskType.Metadata
                    '* The fields ticked are written into each selected record
                    For Each intSelectedID As Integer In MaskPageInfo.SelectedIDs.Values
                        UpdateFields(PageTable, intSelectedID, UpdateMultipleSelection(MaskPageInfo), objTransaction)
                        CreateAuditTrailRecord(clsMaskPageInfo.enumMaskType.Modify, intSelectedID, "", objTransaction)
                    Next
                Case clsMaskPageInfo.enumMaskType.Move, clsMaskPageInfo.enumMaskType.Request
                    '* A movement or request of each selected record; a moved record takes its new place
                    Dim objRecords As clsTable = CType(Application("Tables"), clsTableDictionary).Item(MaskPageInfo.SearchPageInfo.TableName)
                    Dim colPhysical As New NameValueCollection
                    For Each intSelectedID As Integer In MaskPageInfo.SelectedIDs.Values
                        intID = InsertRecord(0, objTransaction)
                        UpdateRecord(intID, objTransaction)
                        colPhysical(gobjDatabase.SystemField.cPHYSICALID) = intSelectedID.ToString
                        UpdateFields(PageTable, intID, colPhysical, objTransaction)
                        If eType = clsMaskPageInfo.enumMaskType.Move Then UpdateFields(objRecords, intSelectedID, UpdateMoveRequestSelection(MaskPageInfo), objTransaction)
                        CreateAuditTrailRecord(eType, intID, "", objTransaction)
                    Next
                Case Else
                    If Not SetAutoNumbers(blnAdd, intID, objTransaction) Then
                        gobjDatabase.EndTransaction(objTransaction, False)
                        Return False
                    End If
                    UpdateRequestSatisfiedDate(MaskPageInfo, objTransaction)
                    m_intSourceID = If(blnAdd, intID, 0)
                    If blnAdd Then intID = InsertRecord(GetTypeID(intID), objTransaction)
                    UpdateRecord(intID, objTransaction)
                    m_intSaveID = intID
                    m_objSaveTransaction = objTransaction
                    PopulateBinaryFields()
                    SaveLinks(intID, MaskPageInfo, objTransaction)
                    CheckInEDOC(objTransaction)
                    CreateAuditTrailRecord(eType, intID, If(m_colMaskObjs.Contains("ExternalID"), m_colMaskObjs("ExternalID").ControlValue1.Text, ""), objTransaction)
            End Select
            gobjDatabase.EndTransaction(objTransaction, True)
            DropUploadedFiles()
        Catch ex As Exception
            gobjDatabase.EndTransaction(objTransaction, False)
            ShowMessage("The record was not saved: " & ex.Message)
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Each auto-number field: left empty on Add, the format gives the next number; entered or
    ''' changed, the value must fit the format. False when a value does not.
    ''' </summary>
    Private Function SetAutoNumbers(ByVal blnAdd As Boolean, ByVal intID As Integer, ByVal objTransaction As clsTransaction) As Boolean

        Dim objRecord As clsRecord = If(blnAdd, Nothing, clsRecord.LoadRecord(PageTable, intID, objTransaction))
        For Each objMask As clsMaskObj In m_colMaskObjs.Values
            Dim objFormat As clsAutoNumberFormat = objMask.AutoNumberFormat
            If objFormat IsNot Nothing Then
                objMask.Value = objMask.ControlValue1.Text.Trim
                objMask.FormatCaption = objFormat.Format
                Dim objSequence As clsAutoNumberFormatMultipleSequence = Nothing
                If objMask.Value = "" AndAlso blnAdd Then
                    If Not MultipleSequence(objMask, objFormat, objSequence) Then Return False
                    objMask.SequenceMask = objFormat.CreateMask()
                    objFormat.Generate(Application, objMask, PageTable, objSequence, objTransaction)
                    objMask.ControlValue1.Text = objMask.Value
                ElseIf objMask.Value <> "" AndAlso (blnAdd OrElse objMask.Value <> Convert.ToString(objRecord(objMask.Field.Name))) Then
                    If Not MultipleSequence(objMask, objFormat, objSequence) Then Return False
                    objMask.SequenceMask = objMask.Value
                    objFormat.Validate(Application, objMask, objSequence, objTransaction)
                    If TypeOf objMask.ValueAutoNumberError Is clsValueAutoNumberError Then
                        ShowMessage(CType(objMask.ValueAutoNumberError, clsValueAutoNumberError).ErrorText)
                        Return False
                    End If
                End If
            End If
        Next
        Return True

    End Function

    ''' <summary>A new record of the type given; its ID.</summary>
    Private Function InsertRecord(ByVal intTypeID As Integer, ByVal objTransaction As clsTransaction) As Integer
        Dim dtRecord As DataTable = gobjDatabase.GetDataTable(gobjDatabase.SystemStoredProcedure.cINSERT, gobjDatabase.ParameterCollection("TableName", PageTable.Name, _
         "ID", 0, "ExternalID", Nothing, "SecurityID", Nothing, "TypeID", If(intTypeID > 0, CType(intTypeID, Object), Nothing)), objTransaction)
        Return CInt(dtRecord.Rows(0)("ID"))
    End Function

    ''' <summary>Writes the values of the mask's fields (but documents) into the record.</summary>
    Private Sub UpdateRecord(ByVal intID As Integer, ByVal objTransaction As clsTransaction)
        Dim colValues As New NameValueCollection
        For Each objMask As clsMaskObj In m_colMaskObjs.Values
            If objMask.IsVisible AndAlso Not IsDocumentField(objMask.Field) Then colValues(objMask.Field.Name) = objMask.ControlValue1.Text
        Next
        UpdateFields(PageTable, intID, colValues, objTransaction)
    End Sub

    ''' <summary>The field of a table with a name (in any case), as the name providers write it; Nothing when there is none.</summary>
    Private Shared Function GetField(ByVal objTable As clsTable, ByVal strName As String) As clsField
        For Each objField As clsField In objTable.Fields
            If String.Equals(objField.Name, strName, StringComparison.OrdinalIgnoreCase) Then Return objField
        Next
        Return Nothing
    End Function

    ''' <summary>Writes field values, given as the mask's texts, into a record of a table.</summary>
    Private Sub UpdateFields(ByVal objTable As clsTable, ByVal intID As Integer, ByVal colTexts As NameValueCollection, ByVal objTransaction As clsTransaction)
        Dim colSets As New ArrayList
        Dim colValues As New ArrayList
        For Each strField As String In colTexts.Keys
            Dim objField As clsField = GetField(objTable, strField)
            colSets.Add(gobjDatabase.SQLWord(objField.Name) & " = " & gobjDatabase.ParameterName("p" & colValues.Count))
            colValues.Add(GetMaskValue(objField.DataType, colTexts(strField)))
        Next
        If colSets.Count = 0 Then Exit Sub
        colValues.Add(intID)
        gobjDatabase.ExecuteByValues("UPDATE " & gobjDatabase.SQLWord(objTable.Name) & " SET " & String.Join(", ", CType(colSets.ToArray(GetType(String)), String())) _
         & " WHERE ID = " & gobjDatabase.ParameterName("p" & (colValues.Count - 1)), colValues, objTransaction)
    End Sub

    ''' <summary>
    ''' Check In the attached files.
    ''' </summary>
    Private Sub CheckInEDOC(ByVal objTransaction As clsTransaction)
        ' A document saved with a file uploaded for it is checked in by the profile's person.
        If Not String.Equals(PageTable.Name, gobjDatabase.SystemTable.cEDOC, StringComparison.OrdinalIgnoreCase) Then Exit Sub
        For Each objMask As clsMaskObj In m_colMaskObjs.Values
            If objMask.IsVisible AndAlso IsDocumentField(objMask.Field) AndAlso clsFileInfo.GetFileInfo(Application, Session.SessionID, objMask.Field.ID.ToString) IsNot Nothing Then
                gobjDatabase.ExecuteByValues("UPDATE " & gobjDatabase.SQLWord(PageTable.Name) & " SET " & gobjDatabase.SQLWord(gobjDatabase.SystemField.cCHECKEDOUT) & " = 0, " & _
                 gobjDatabase.SQLWord(gobjDatabase.SystemField.cCHECKEDINPERSONID) & " = " & gobjDatabase.ParameterName("p0") & " WHERE ID = " & gobjDatabase.ParameterName("p1"), _
                 New Object() {If(Me.Profile.Person Is Nothing, Nothing, CType(Me.Profile.Person.ID, Object)), m_intSaveID}, objTransaction)
                Exit Sub
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Checks the current criteria to see if there was already a linked search in the system,
    ''' then updates if there was, otherwise insert a new record.
    ''' </summary>
    Protected Sub CreateUpdateLinkedSearch(ByVal objMaskPageInfo As clsMaskPageInfo)
        Dim strTable As String = gobjDatabase.SQLWord(gobjDatabase.SystemTable.cSAVEDSEARCH)
        Dim dtSearch As DataTable = gobjDatabase.GetDataTableByValues("SELECT ID FROM " & strTable & " WHERE Name = " & gobjDatabase.ParameterName("p0") _
         & " AND TableID = " & gobjDatabase.ParameterName("p1") & " AND ProfileID = " & gobjDatabase.ParameterName("p2"), New Object() {SavedSearchName(), PageTable.ID, Me.Profile.ID})
        If dtSearch.Rows.Count = 0 Then
            CreateLinkedSearch(objMaskPageInfo)
        Else
            gobjDatabase.ExecuteByValues("UPDATE " & strTable & " SET SearchXML = " & gobjDatabase.ParameterName("p0") & " WHERE ID = " & gobjDatabase.ParameterName("p1"), _
             New Object() {CreateSavedSearchXML(objMaskPageInfo.SearchPageInfo), dtSearch.Rows(0)("ID")}, Nothing)
        End If
    End Sub

    ''' <summary>The name the search is saved under; the table's name when none is given.</summary>
    Private Function SavedSearchName() As String
        Return If(m_txtSearchName Is Nothing OrElse m_txtSearchName.Text.Trim = "", PageTable.Name, m_txtSearchName.Text.Trim)
    End Function

    ''' <summary>
    ''' Creates a linked search if one doesn't exist when the save was triggered
    ''' </summary>
    Private Sub CreateLinkedSearch(ByVal objMaskPageInfo As clsMaskPageInfo)
        With objMaskPageInfo.SearchPageInfo
            Dim eType As enumSavedSearchType = If(.BoolSearch IsNot Nothing, enumSavedSearchType.BOOLEAN, If(.AdvancedSearch IsNot Nothing, enumSavedSearchType.ADVANCED, enumSavedSearchType.FILTER))
            gobjDatabase.ExecuteByValues("INSERT INTO " & gobjDatabase.SQLWord(gobjDatabase.SystemTable.cSAVEDSEARCH) & " (Name, TableID, ProfileID, SearchType, SearchXML) VALUES (" _
             & gobjDatabase.ParameterName("p0") & ", " & gobjDatabase.ParameterName("p1") & ", " & gobjDatabase.ParameterName("p2") & ", " & gobjDatabase.ParameterName("p3") & ", " _
             & gobjDatabase.ParameterName("p4") & ")", New Object() {SavedSearchName(), PageTable.ID, Me.Profile.ID, CInt(eType), CreateSavedSearchXML(objMaskPageInfo.SearchPageInfo)}, Nothing)
        End With
    End Sub

    ''' <summary>
    ''' This saves links between tables, both one to many and many-to-many.
    ''' This version will be used if an existing transaction does not exist.
    ''' </summary>
    Private Sub SaveLinks(ByVal intID As Integer, ByVal objMaskPageInfo As clsMaskPageInfo)
        Dim objTransaction As clsTransaction = gobjDatabase.BeginTransaction()
        Try
            SaveLinks(intID, objMaskPageInfo, objTransaction)
            gobjDatabase.EndTransaction(objTransaction, True)
        Catch
            gobjDatabase.EndTransaction(objTransaction, False)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' This saves links between tables, both one to many and many-to-many.
    ''' This version will be used if an existing transaction exists.
    ''' </summary>
    Private Sub SaveLinks(ByVal intID As Integer, ByVal objMaskPageInfo As clsMaskPageInfo, ByVal objTransaction As clsTransaction)
        ' A field's one-to-many link is saved with the field; here the many-to-many links added and removed.
        If objMaskPageInfo.LinkTableInfoCollection Is Nothing Then Exit Sub
        For Each objInfo As clsTableLinkInfo In objMaskPageInfo.LinkTableInfoCollection.Values
            For Each objDR As DataRow In objInfo.LinkValues.Rows
                Select Case CStr(objDR(clsTableLinkInfo.enumTLStatus.TLStatus.ToString))
                    Case clsTableLinkInfo.enumLinkStatus.NewLink.ToString
                        gobjDatabase.InsertLink(objInfo.LinkTable, objInfo.PrimeLinkField.Name, intID, objInfo.ForeignLinkField.Name, CInt(objDR("ID")), objTransaction)
                    Case clsTableLinkInfo.enumLinkStatus.Deleted.ToString
                        gobjDatabase.DeleteLink(objInfo.LinkTable, objInfo.PrimeLinkField.Name, intID, objInfo.ForeignLinkField.Name, CInt(objDR("ID")), objTransaction)
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Inserts, deletes or updates empty arrays, then sends the arrays 
    ''' to the database to be stored in the binary column.
    ''' </summary>
    Private Sub PopulateBinaryFields()
        ' Each document field takes the file uploaded for it, or the stored document picked, or
        ' (for a clone) the document of the record cloned.
        For Each objMask As clsMaskObj In m_colMaskObjs.Values
            If objMask.IsVisible AndAlso IsDocumentField(objMask.Field) Then
                Dim objFileInfo As clsFileInfo = clsFileInfo.GetFileInfo(Application, Session.SessionID, objMask.Field.ID.ToString)
                If InvalidBlob(objMask) Then
                    Throw New IO.FileNotFoundException("The file uploaded for " & objMask.Field.CaptionText & " is gone; upload it again.")
                ElseIf objFileInfo IsNot Nothing Then
                    gobjDatabase.WriteBLOB(m_objSaveTransaction, PageTable, objMask.Field, m_intSaveID, objFileInfo.FileAndPath)
                    UpdateFileFields(objFileInfo.OriginalFileName, objFileInfo.ContentType, CInt(New IO.FileInfo(objFileInfo.FileAndPath).Length))
                ElseIf MaskPageInfo.SelectedEDOCID > 0 Then
                    gobjDatabase.TransferBlob(m_objSaveTransaction, gobjDatabase.SystemTable.cEDOC, "Image", MaskPageInfo.SelectedEDOCID, PageTable.Name, objMask.Field.Name, m_intSaveID)
                    Dim objDR As DataRow = ObjectDBCommands.FirstRow(gobjDatabase.GetItem(gobjDatabase.SystemTable.cEDOC, MaskPageInfo.SelectedEDOCID))
                    UpdateFileFields(strConvToStr(objDR("FileName")), strConvToStr(objDR("ContentType")), intConvToInt(objDR("Size")))
                ElseIf m_intSourceID > 0 Then
                    gobjDatabase.TransferBlob(m_objSaveTransaction, PageTable.Name, objMask.Field.Name, m_intSourceID, PageTable.Name, objMask.Field.Name, m_intSaveID)
                End If
            End If
        Next
    End Sub

    ''' <summary>The record's file name, type, size and extension (those of its fields the table has), as the file stored.</summary>
    Private Sub UpdateFileFields(ByVal strFileName As String, ByVal strContentType As String, ByVal intSize As Integer)
        Dim colValues As New NameValueCollection
        For Each arrValue As String() In {New String() {"FileName", strFileName}, New String() {"ContentType", strContentType}, New String() {"Size", intSize.ToString}, _
         New String() {"FileExtension", IO.Path.GetExtension(strFileName).TrimStart("."c)}}
            If GetField(PageTable, arrValue(0)) IsNot Nothing Then colValues(arrValue(0)) = arrValue(1)
        Next
        UpdateFields(PageTable, m_intSaveID, colValues, m_objSaveTransaction)
    End Sub

    'returns a namevaluecollection of rowdata indexed by objaddress
    'to be updated into a search run from employee.security or employee.regions
    Private Function UpdateMultipleSelection(ByVal objMaskPageInfo As clsMaskPageInfo) As NameValueCollection
        ' The fields whose boxes are ticked, with their values.
        Dim colValues As New NameValueCollection
        For Each objMask As clsMaskObj In objMaskPageInfo.MaskObjCollection.Values
            If objMask.IsVisible AndAlso objMask.IsChecked Then colValues(objMask.Field.Name) = objMask.ControlValue1.Text
        Next
        Return colValues
    End Function

    'returns a namevaluecollection of rowdata indexed by objaddress
    'to be updated into a search run from non-default maskORDER.
    Private Function UpdateMoveRequestSelection(ByVal objMaskPageInfo As clsMaskPageInfo) As NameValueCollection
        ' A moved record takes the movement's new location and recipient.
        Dim colValues As New NameValueCollection
        Dim objRecords As clsTable = CType(Application("Tables"), clsTableDictionary).Item(objMaskPageInfo.SearchPageInfo.TableName)
        For Each arrPair As String() In New String()() {New String() {gobjDatabase.SystemField.cNEWLOCATIONID, "LocationID"}, New String() {gobjDatabase.SystemField.cRECIPIENTPERSONID, "PersonID"}}
            Dim objField As clsField = GetField(PageTable, arrPair(0))
            If objField IsNot Nothing AndAlso GetField(objRecords, arrPair(1)) IsNot Nothing Then
                Dim strValue As String = objMaskPageInfo.MaskObjCollection(objField.Name).ControlValue1.Text
                If strValue <> "" Then colValues(arrPair(1)) = strValue
            End If
        Next
        Return colValues
    End Function

    ''' <summary>
    ''' For add-mode record, current select links need to be added to a search
    ''' OR a save-search with the links as criteria created.
    ''' </summary>
    Private Function CreateSelectionObject(ByVal colMasks As clsMaskObjDictionary, ByVal intID As Integer) As clsSelectInfo
    End Function


    ''' <summary>
    ''' The handler takes ImageClickEventArgs because btnNext and btnPrev are ImageButton controls,
    ''' not plain Buttons.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)

        UnlockRecord()
        DropUploadedFiles()
        MaskPageInfo.MaskObjCollection = Nothing
        MaskPageInfo.LinkTableInfoCollection = Nothing
        MaskPageInfo.PageIndex += 1
        Response.Redirect(MaskPageInfo.URL)

    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)

        UnlockRecord()
        DropUploadedFiles()
        MaskPageInfo.MaskObjCollection = Nothing
        MaskPageInfo.LinkTableInfoCollection = Nothing
        MaskPageInfo.PageIndex -= 1
        Response.Redirect(MaskPageInfo.URL)

    End Sub

    ''' <summary>The record's type; on Add the type chosen for it (0 when the table has none).</summary>
    Private Function GetTypeID(ByVal intID As Integer) As Integer
        If intID <= 0 Then Return If(MaskPageInfo.TypeID = Int32.MinValue, 0, MaskPageInfo.TypeID)
        Return intConvToInt(clsRecord.LoadRecord(PageTable, intID)("TypeID"))
    End Function

    Private Sub CreateAuditTrailRecord(ByVal eMaskType As clsMaskPageInfo.enumMaskType, ByVal intID As Integer, ByVal strExternalID As String)

        CreateAuditTrailRecord(eMaskType, intID, strExternalID, Nothing)

    End Sub

    ''' <summary>
    ''' This overload takes a clsTransaction from the caller, while the one above takes none.
    ''' SaveLinks is split the same way.
    ''' </summary>
    Private Sub CreateAuditTrailRecord(ByVal eMaskType As clsMaskPageInfo.enumMaskType, ByVal intID As Integer, ByVal strExternalID As String, ByVal objTransaction As clsTransaction)

        ' The table method the mask type performs.
        Dim eMethod As clsDBConstants.Methods
        Select Case eMaskType
            Case clsMaskPageInfo.enumMaskType.Modify : eMethod = clsDBConstants.Methods.cMODIFY
            Case clsMaskPageInfo.enumMaskType.Delete : eMethod = clsDBConstants.Methods.cDELETE
            Case clsMaskPageInfo.enumMaskType.Move : eMethod = clsDBConstants.Methods.cMOVE
            Case clsMaskPageInfo.enumMaskType.Request : eMethod = clsDBConstants.Methods.cREQUEST
            Case Else : eMethod = If(clsMaskPageInfo.IsAddMaskType(eMaskType), clsDBConstants.Methods.cADD, clsDBConstants.Methods.cVIEW)
        End Select
        clsAuditTrail.CreateAuditTrailRecord(Me.Profile, PageTable, clsMethod.GetItem(eMethod, gobjDatabase), 0, intID, strExternalID, objTransaction)

    End Sub

#Region " Create Linked Search: Adapted from Search Code "

    ''' <summary>
    ''' Create SearchXML for this object.
    ''' </summary>
    Private Function CreateSavedSearchXML(ByVal objSPI As clsSearchPageInfo) As String

        Dim objText As New IO.StringWriter
        Dim objXW As New XmlTextWriter(objText)

        objXW.WriteStartElement("SavedSearch")
        objXW.WriteAttributeString("Table", objSPI.TableName)
        If objSPI.BoolSearch IsNot Nothing Then
            objXW.WriteAttributeString("Type", enumSavedSearchType.BOOLEAN.ToString)
            objXW.WriteElementString("Boolean", objSPI.SQL)
        ElseIf objSPI.AdvancedSearch IsNot Nothing Then
            objXW.WriteAttributeString("Type", enumSavedSearchType.ADVANCED.ToString)
            RecurseAddSavedSearchXML(objXW, objSPI.AdvancedSearch)
        Else
            objXW.WriteAttributeString("Type", enumSavedSearchType.FILTER.ToString)
            AddSavedSearchFieldsXML(objXW, objSPI.FilterData)
        End If
        objXW.WriteEndElement()
        objXW.Flush()
        Return objText.ToString

    End Function

    ''' <summary>The filters of a saved search (its Field elements) as mask values of the table's fields.</summary>
    Public Shared Function ReadSavedSearchXML(ByVal strXML As String, ByVal objTable As clsTable) As clsMaskObjDictionary

        Dim objXML As New XmlDocument
        Dim colMasks As New clsMaskObjDictionary

        objXML.LoadXml(strXML)
        For Each objNode As XmlElement In objXML.DocumentElement.SelectNodes("Field")
            Dim objField As clsField = objTable.Fields(objNode.GetAttribute("Name"))
            Dim blnRange As Boolean = objNode.HasAttribute("Value2")
            Dim objMask As New clsMaskObj(objField, Nothing, If(blnRange, clsMaskPageInfo.enumMaskType.Range, clsMaskPageInfo.enumMaskType.View))
            objMask.ControlValue1 = New clsMaskControlValue(objNode.GetAttribute("Value1"))
            If blnRange Then objMask.ControlValue2 = New clsMaskControlValue(objNode.GetAttribute("Value2"))
            colMasks.Add(objField.Name, objMask)
        Next
        Return colMasks

    End Function

    ''' <summary>
    ''' Use recursion to populate the conditions.  Handle only QueryGroups and 
    ''' allow the base object to set the Criteria objects from their Filters.
    ''' Simultaneously build the XML to save the advanced search
    ''' </summary>
    Private Sub RecurseAddSavedSearchXML(ByVal objXW As XmlTextWriter, ByVal objAS As clsAdvancedSearch)

        objXW.WriteStartElement("Search")
        objXW.WriteAttributeString("Table", objAS.Table.Name)
        If objAS.ForeignKeyField IsNot Nothing Then objXW.WriteAttributeString("ForeignKey", objAS.ForeignKeyField.Name)
        AddSavedSearchFieldsXML(objXW, objAS.MetaData)
        If objAS.SearchJoins IsNot Nothing Then
            For Each objEntry As DictionaryEntry In objAS.SearchJoins
                RecurseAddSavedSearchXML(objXW, CType(objEntry.Value, clsAdvancedSearch))
            Next
        End If
        objXW.WriteEndElement()

    End Sub

#End Region

    ''' <summary>
    ''' Add to the xml writer object directly on the object.
    ''' Spool the XML Fields for each member of the DG.
    ''' </summary>
    Private Sub AddSavedSearchFieldsXML(ByVal objXW As XmlTextWriter, ByVal colMetadata As clsMaskObjDictionary)

        If colMetadata Is Nothing Then Exit Sub
        For Each objMask As clsMaskObj In colMetadata.Values
            objXW.WriteStartElement("Field")
            objXW.WriteAttributeString("Name", objMask.Field.Name)
            objXW.WriteAttributeString("Value1", objMask.ControlValue1.Text)
            If objMask.IsRangeControl AndAlso objMask.ControlValue2 IsNot Nothing AndAlso objMask.ControlValue2.Text <> "" Then objXW.WriteAttributeString("Value2", objMask.ControlValue2.Text)
            objXW.WriteEndElement()
        Next

    End Sub

    ''' <summary>A field's text as the value its column takes: empty is NULL, dates are day/month/year.</summary>
    Private Function GetMaskValue(ByVal eType As SqlDbType, ByVal objValue As Object) As Object

        Dim strValue As String = Convert.ToString(objValue).Trim
        If strValue = "" Then Return DBNull.Value
        Select Case eType
            Case SqlDbType.Int, SqlDbType.SmallInt, SqlDbType.TinyInt
                Return Integer.Parse(strValue, Globalization.CultureInfo.InvariantCulture)
            Case SqlDbType.BigInt
                Return Long.Parse(strValue, Globalization.CultureInfo.InvariantCulture)
            Case SqlDbType.Decimal, SqlDbType.Money, SqlDbType.SmallMoney
                Return Decimal.Parse(strValue, Globalization.CultureInfo.InvariantCulture)
            Case SqlDbType.Float, SqlDbType.Real
                Return Double.Parse(strValue, Globalization.CultureInfo.InvariantCulture)
            Case SqlDbType.Bit
                Return (strValue = "True" OrElse strValue = "1")
            Case SqlDbType.Date, SqlDbType.DateTime, SqlDbType.SmallDateTime
                Return Date.ParseExact(strValue, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            Case Else
                Return strValue
        End Select

    End Function

    ''' <summary>
    ''' btnYesSelectSequence and btnNoSelectSequence are plain Buttons, so their handlers take only
    ''' EventArgs.
    ''' </summary>
    Private Sub btnYesSelectSequence_Click(ByVal sender As Object, ByVal e As EventArgs)

        '* The sequence asked about numbers the field; the record is saved again with it
        ViewState(m_cSEQUENCE & CStr(ViewState(m_cSEQUENCEFIELD))) = ViewState(m_cSEQUENCEASKED)
        panWait.Style("display") = "none"
        btnOK_Click1(sender, e)

    End Sub

    Private Sub btnNoSelectSequence_Click(ByVal sender As Object, ByVal e As EventArgs)

        '* The next sequence of the field's format is asked about; after the last, nothing is saved
        Dim objMask As clsMaskObj = m_colMaskObjs(CStr(ViewState(m_cSEQUENCEFIELD)))
        Dim arrSequences As List(Of clsAutoNumberFormatMultipleSequence) = Sequences(objMask.AutoNumberFormat)
        Dim intNext As Integer = arrSequences.FindIndex(Function(objSequence) objSequence.ID = CInt(ViewState(m_cSEQUENCEASKED))) + 1
        If intNext < arrSequences.Count Then
            AskSequence(objMask, arrSequences(intNext))
        Else
            panWait.Style("display") = "none"
            ShowMessage("No sequence was chosen for " & objMask.Caption & ": the record was not saved.")
        End If

    End Sub

    Private Const m_cSEQUENCE As String = "Sequence_"
    Private Const m_cSEQUENCEFIELD As String = "SequenceField"
    Private Const m_cSEQUENCEASKED As String = "SequenceAsked"

    ''' <summary>The sequences of a multiple-sequence format, in the order they were made.</summary>
    Private Function Sequences(ByVal objFormat As clsAutoNumberFormat) As List(Of clsAutoNumberFormatMultipleSequence)
        Return clsAutoNumberFormatMultipleSequence.GetList(objFormat, gobjDatabase).Values.Cast(Of clsAutoNumberFormatMultipleSequence).OrderBy(Function(objSequence) objSequence.ID).ToList()
    End Function

    ''' <summary>
    ''' The sequence a multiple-sequence format numbers the field in, as the user chose it with the
    ''' sequence question (Nothing for another format); False while there is none: the question
    ''' shows for the format's first sequence, or the message when the format has none.
    ''' </summary>
    Private Function MultipleSequence(ByVal objMask As clsMaskObj, ByVal objFormat As clsAutoNumberFormat, ByRef objSequence As clsAutoNumberFormatMultipleSequence) As Boolean

        If Not objFormat.IsMultipleSequence() Then Return True
        Dim arrSequences As List(Of clsAutoNumberFormatMultipleSequence) = Sequences(objFormat)
        If arrSequences.Count = 0 Then
            ShowMessage(Replace(Replace(clsAutoNumberFormat.clsErrorMessage.cNOMULTIPLESEQUENCES, "[FIELD]", objMask.Caption), "[FORMAT]", objFormat.Format))
            Return False
        End If
        objSequence = arrSequences.Find(Function(objItem) objItem.ID = intConvToInt(ViewState(m_cSEQUENCE & objMask.Field.Name)))
        If objSequence Is Nothing Then AskSequence(objMask, arrSequences(0))
        Return objSequence IsNot Nothing

    End Function

    ''' <summary>Shows the sequence question: is the field to be numbered in this sequence?</summary>
    Private Sub AskSequence(ByVal objMask As clsMaskObj, ByVal objSequence As clsAutoNumberFormatMultipleSequence)

        ViewState(m_cSEQUENCEFIELD) = objMask.Field.Name
        ViewState(m_cSEQUENCEASKED) = objSequence.ID
        lblWaitMessage.Text = System.Web.HttpUtility.HtmlEncode("Number " & objMask.Caption & " in the sequence " & objSequence.ExternalID & " (last number " & objSequence.MultipleSequenceLastValue & ")?")
        panWait.Style("display") = "block"

    End Sub

#End Region

End Class
