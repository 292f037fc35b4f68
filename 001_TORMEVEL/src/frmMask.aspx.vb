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
        dtMaskOrder.DefaultView.Sort = m_cCOL_SORTORDER & ", " & m_cCOL_ID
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
    End Sub

    ''' <summary>
    ''' Get the maskobjects (fields) that are unique to the selected and current table.
    ''' </summary>
    Private Sub GetMaskCollection()

        Dim eType As clsMaskPageInfo.enumMaskType = MaskPageInfo.MaskType

        '* A new record's fields start empty, an existing record's with its values
        If clsMaskPageInfo.IsAddMaskType(eType) Then
            m_colMaskObjs = clsMaskObj.CreateMaskObjCollection(PageTable, Me, PageTable.Fields, Me.Profile, eType, GetTypeID(0), MaskPageInfo, Session, Application)
        Else
            m_colMaskObjs = clsMaskObj.CreateMaskObjCollection(PageTable, Me, PageTable.Fields, CurrentID(), Me.Profile, eType, GetTypeID(CurrentID()), MaskPageInfo, Session, Application)
        End If
        If m_colMaskObjs Is Nothing Then Exit Sub

        For Each objMask As clsMaskObj In m_colMaskObjs.Values
            objMask.MaskPageInfo = MaskPageInfo
            objMask.AutoNumberFormat = objMask.Field.AutoNumberFormat
            objMask.IsVisible = IsFieldVisible(objMask, MaskPageInfo)
            objMask.CreateControl1(Me)
            If clsMaskPageInfo.IsAddMaskType(eType) Then ApplyAutoFill(objMask)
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
                strValue = CStr(Today)
            Case clsDBConstants.clsAutoFillTypes.DAYS_FROM_DATE
                strValue = CStr(Today.AddDays(CInt(objAutoFill.Value)))
            Case clsDBConstants.clsAutoFillTypes.WEEKS_FROM_DATE
                strValue = CStr(Today.AddDays(7 * CInt(objAutoFill.Value)))
            Case clsDBConstants.clsAutoFillTypes.MONTHS_FROM_DATE
                strValue = CStr(Today.AddMonths(CInt(objAutoFill.Value)))
            Case clsDBConstants.clsAutoFillTypes.YEARS_FROM_DATE
                strValue = CStr(Today.AddYears(CInt(objAutoFill.Value)))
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
    End Sub

    ''' <summary>
    ''' Get all FieldLinks that Link to Unqiue tables, that were created as link and not
    ''' as the child table in a select FieldLink
    ''' </summary>
    ''' <remarks>This is a list of one to many links according to the child object</remarks>
    Private Sub GetLinkTableCollection()
    End Sub

#End Region

#Region " Link Management"

    ''' <summary>
    ''' The link table object is loaded from the table link indicated by the intSelectedID.
    ''' This function will retrieve all tablelink objects where the intSelectedID is the child, but they were never 
    ''' assigned by link name to the selected mask.  These links are associated with the 'Many' objects in Many to One relationships.
    ''' </summary>
    ''' <param name="intSelectedID">Using the SelectedID instead of SelectedTable is important, because a mask could have more than one tablelink Child to itself.</param>
    Private Sub LoadCloneLinkTables(ByVal intSelectedID As Integer)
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

        m_dtMaskOrder = GetMaskOrderDataTable(MaskPageInfo, PageTable, enumMaskSortType.ONLYVISIBLE)
        For Each objDRV As DataRowView In m_dtMaskOrder.DefaultView
            Select Case CType(objDRV(m_cCOL_OBJTYPE), enumObjectType)
                Case enumObjectType.MASKOBJ
                    CreateMaskObjectControl(m_colMaskObjs(CStr(objDRV(m_cCOL_KEY))))
            End Select
        Next

    End Sub

#Region " Create MaskObj Controls "

    ''' <summary>
    ''' Determines whether a MaskObj should have a TextBox created for it, based on its ViewControl
    ''' and other attributes.
    ''' </summary>
    Private Function IsFieldVisible(ByVal objMaskObj As clsMaskObj, ByVal objMaskPageInfo As clsMaskPageInfo) As Boolean
        ' The record's own ID and fields that are not columns are not entered.
        Return Not objMaskObj.Field.IsIdentityField AndAlso objMaskObj.Field.IsInDB
    End Function
    ''' <summary>
    ''' Checks to make certain that a blob's values are in the proper form for binary data saving.
    ''' </summary>
    ''' <param name="objMaskObj">The mask object's definition</param>
    Private Function InvalidBlob(ByVal objMaskObj As clsMaskObj) As Boolean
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
        objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, CreateMandatoryElement(objMaskObj)))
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
    End Sub

#End Region



#Region " Create TableLink Controls "

    ''' <summary>
    ''' Adds the table link objects onto the page.
    ''' </summary>
    Private Sub CreateManyToManyLinkControl(ByVal objLink As clsTableLink)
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
    End Function

    ''' <summary>
    ''' Create a label for a one to many foreign table link.
    ''' </summary>
    ''' <param name="objFieldLink">Original fieldlink</param>
    ''' <param name="objTLI">Linked TLI from the fieldlink</param>
    Public Function CreateForeignTableLabel(ByVal objFieldLink As clsFieldLink, ByVal objTLI As clsTableLinkInfo) As Label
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

    End Sub

#Region " Standard BackEnd Processes "

    Private Sub btnBack_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        UnlockRecord()
        Me.NavigateBack()

    End Sub

    Private Sub btnOK_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If MaskPageInfo.MaskType = clsMaskPageInfo.enumMaskType.View Then
            Me.NavigateBack()
        ElseIf Page.IsValid AndAlso SaveData() Then
            UnlockRecord()
            Me.NavigateBack()
        End If

    End Sub

    ''' <summary>
    ''' Adds, changes or deletes the record in one transaction, with its auto-numbers and its audit
    ''' record; False, with a message for the user, when it is refused.
    ''' </summary>
    Private Function SaveData() As Boolean

        Dim eType As clsMaskPageInfo.enumMaskType = MaskPageInfo.MaskType
        Dim blnAdd As Boolean = clsMaskPageInfo.IsAddMaskType(eType)
        Dim intID As Integer = CurrentID()
        Dim objTransaction As clsTransaction

        '* Mandatory fields (an auto-number is given on Add when it is left empty)
        If eType <> clsMaskPageInfo.enumMaskType.Delete Then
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
            If eType = clsMaskPageInfo.enumMaskType.Delete Then
                gobjDatabase.ExecuteByValues("DELETE FROM " & gobjDatabase.SQLWord(PageTable.Name) & " WHERE ID = " & gobjDatabase.ParameterName("p0"), New Object() {intID}, objTransaction)
            Else
                If Not SetAutoNumbers(blnAdd, intID, objTransaction) Then
                    gobjDatabase.EndTransaction(objTransaction, False)
                    Return False
                End If
                If blnAdd Then intID = InsertRecord(objTransaction)
                UpdateRecord(intID, objTransaction)
            End If
            CreateAuditTrailRecord(eType, intID, If(m_colMaskObjs.Contains("ExternalID"), m_colMaskObjs("ExternalID").ControlValue1.Text, ""), objTransaction)
            gobjDatabase.EndTransaction(objTransaction, True)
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
                If objMask.Value = "" AndAlso blnAdd Then
                    objMask.SequenceMask = objFormat.CreateMask()
                    objFormat.Generate(Application, objMask, PageTable, Nothing, objTransaction)
                    objMask.ControlValue1.Text = objMask.Value
                ElseIf objMask.Value <> "" AndAlso (blnAdd OrElse objMask.Value <> Convert.ToString(objRecord(objMask.Field.Name))) Then
                    objMask.SequenceMask = objMask.Value
                    objFormat.Validate(Application, objMask, Nothing, objTransaction)
                    If TypeOf objMask.ValueAutoNumberError Is clsValueAutoNumberError Then
                        ShowMessage(CType(objMask.ValueAutoNumberError, clsValueAutoNumberError).ErrorText)
                        Return False
                    End If
                End If
            End If
        Next
        Return True

    End Function

    ''' <summary>A new record of the mask's type; its ID.</summary>
    Private Function InsertRecord(ByVal objTransaction As clsTransaction) As Integer
        Dim intTypeID As Integer = GetTypeID(0)
        Dim dtRecord As DataTable = gobjDatabase.GetDataTable(gobjDatabase.SystemStoredProcedure.cINSERT, gobjDatabase.ParameterCollection("TableName", PageTable.Name, _
         "ID", 0, "ExternalID", Nothing, "SecurityID", Nothing, "TypeID", If(intTypeID > 0, CType(intTypeID, Object), Nothing)), objTransaction)
        Return CInt(dtRecord.Rows(0)("ID"))
    End Function

    ''' <summary>Writes the values of the mask's fields into the record.</summary>
    Private Sub UpdateRecord(ByVal intID As Integer, ByVal objTransaction As clsTransaction)
        Dim colSets As New ArrayList
        Dim colValues As New ArrayList
        For Each objMask As clsMaskObj In m_colMaskObjs.Values
            If objMask.IsVisible Then
                colSets.Add(gobjDatabase.SQLWord(objMask.Field.Name) & " = " & gobjDatabase.ParameterName("p" & colValues.Count))
                colValues.Add(GetMaskValue(objMask.Field.DataType, objMask.ControlValue1.Text))
            End If
        Next
        If colSets.Count = 0 Then Exit Sub
        colValues.Add(intID)
        gobjDatabase.ExecuteByValues("UPDATE " & gobjDatabase.SQLWord(PageTable.Name) & " SET " & String.Join(", ", CType(colSets.ToArray(GetType(String)), String())) _
         & " WHERE ID = " & gobjDatabase.ParameterName("p" & (colValues.Count - 1)), colValues, objTransaction)
    End Sub

    ''' <summary>
    ''' Check In the attached files.
    ''' </summary>
    Private Sub CheckInEDOC(ByVal objTransaction As clsTransaction)
    End Sub

#End Region

    ''' <summary>
    ''' Checks the current criteria to see if there was already a linked search in the system,
    ''' then updates if there was, otherwise insert a new record.
    ''' </summary>
    Protected Sub CreateUpdateLinkedSearch(ByVal objMaskPageInfo As clsMaskPageInfo)
    End Sub

    ''' <summary>
    ''' Creates a linked search if one doesn't exist when the save was triggered
    ''' </summary>
    Private Sub CreateLinkedSearch(ByVal objMaskPageInfo As clsMaskPageInfo)
    End Sub

    ''' <summary>
    ''' This saves links between tables, both one to many and many-to-many.
    ''' This version will be used if an existing transaction does not exist.
    ''' </summary>
    Private Sub SaveLinks(ByVal intID As Integer, ByVal objMaskPageInfo As clsMaskPageInfo)
    End Sub
    ''' <summary>
    ''' This saves links between tables, both one to many and many-to-many.
    ''' This version will be used if an existing transaction exists.
    ''' </summary>
    Private Sub SaveLinks(ByVal intID As Integer, ByVal objMaskPageInfo As clsMaskPageInfo, ByVal objTransaction As clsTransaction)
    End Sub

    ''' <summary>
    ''' Inserts, deletes or updates empty arrays, then sends the arrays 
    ''' to the database to be stored in the binary column.
    ''' </summary>
    Private Sub PopulateBinaryFields()
    End Sub

    'returns a namevaluecollection of rowdata indexed by objaddress
    'to be updated into a search run from employee.security or employee.regions
    Private Function UpdateMultipleSelection(ByVal objMaskPageInfo As clsMaskPageInfo) As NameValueCollection
    End Function

    'returns a namevaluecollection of rowdata indexed by objaddress
    'to be updated into a search run from non-default maskORDER.
    Private Function UpdateMoveRequestSelection(ByVal objMaskPageInfo As clsMaskPageInfo) As NameValueCollection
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
        MaskPageInfo.PageIndex += 1
        Response.Redirect(MaskPageInfo.URL)

    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)

        UnlockRecord()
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
            Case Else : eMethod = If(clsMaskPageInfo.IsAddMaskType(eMaskType), clsDBConstants.Methods.cADD, clsDBConstants.Methods.cVIEW)
        End Select
        clsAuditTrail.CreateAuditTrailRecord(Me.Profile, PageTable, clsMethod.GetItem(eMethod, gobjDatabase), 0, intID, strExternalID, objTransaction)

    End Sub

#Region " Create Linked Search: Adapted from Search Code "

    ''' <summary>
    ''' Create SearchXML for this object.
    ''' </summary>
    Private Function CreateSavedSearchXML(ByVal objSPI As clsSearchPageInfo) As String

    End Function

    ''' <summary>
    ''' Use recursion to populate the conditions.  Handle only QueryGroups and 
    ''' allow the base object to set the Criteria objects from their Filters.
    ''' Simultaneously build the XML to save the advanced search
    ''' </summary>
    Private Sub RecurseAddSavedSearchXML(ByVal objXW As XmlTextWriter, ByVal objAS As clsAdvancedSearch)

    End Sub

#End Region

    ''' <summary>
    ''' Add to the xml writer object directly on the object.
    ''' Spool the XML Fields for each member of the DG.
    ''' </summary>
    Private Sub AddSavedSearchFieldsXML(ByVal objXW As XmlTextWriter, ByVal colMetadata As clsMaskObjDictionary)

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


    End Sub

    Private Sub btnNoSelectSequence_Click(ByVal sender As Object, ByVal e As EventArgs)


    End Sub

#End Region

End Class
