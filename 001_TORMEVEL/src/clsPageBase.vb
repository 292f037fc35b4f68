Imports System.Web
Imports K1Controls

''' <summary>
''' Base page holding the page table, the alert message box and per-page flags used during load.
''' </summary>
Public Class clsPageBase
    Inherits System.Web.UI.Page

    Private m_blnCheckSessionTimedout As Boolean
    Private m_objUIFormInfo As clsUIFormInfo
    Private m_intUIFormIndex As Int32
    Private m_blnContainsPageInfo As Boolean

    ''' <summary>
    '''   The page table for the current page (so we don't have to know the URL)
    ''' </summary>
    Private m_objTable As clsTable

    ''' <summary>
    '''   A way of creating an alerts message box from the page.
    ''' </summary>
    Private m_objAlertMessageBox As ucMessageBox

    ''' <summary>
    '''   Don't use - should never cast the BobState as it does always exist now
    ''' </summary>
    Public ReadOnly Property UIForm() As clsUIForm
        Get
            ' Looked up again on every read from the path of the executing file. After
            ' Server.Transfer this is the transferred-to page, not the requested URL.
            Return TORMEVEL.clsUIForm.RetrieveForm(HttpContext.Current.Request.CurrentExecutionFilePath())
        End Get
    End Property

    ''' <summary>
    '''   Gets the language object from the UIForm property
    ''' </summary>
    Private ReadOnly Property UILanguage() As clsLanguage
        Get
            ' Each read goes through UIForm, so it repeats the form lookup.
            Return UIForm.Language
        End Get
    End Property

    Public ReadOnly Property PageInfo() As clsPageInfo
        Get
            ' The current page's info: the last of the session's history.
            If PageInfos.Count = 0 Then Return Nothing
            Return PageInfos(PageInfos.Count - 1)
        End Get
    End Property

    ''' <summary>The pages the user went through in this session, the current one last.</summary>
    Protected ReadOnly Property PageInfos() As clsPageInfoCollection
        Get
            Dim colPageInfos As clsPageInfoCollection = CType(Session(gcsSESSION_PAGEINFOS), clsPageInfoCollection)
            If colPageInfos Is Nothing Then
                colPageInfos = New clsPageInfoCollection
                Session(gcsSESSION_PAGEINFOS) = colPageInfos
            End If
            Return colPageInfos
        End Get
    End Property

    Public ReadOnly Property UIFormInfo() As clsUIFormInfo
        Get
            Return m_objUIFormInfo
        End Get
    End Property

    Public Property UIFormIndex() As Int32
        Get
            Return m_intUIFormIndex
        End Get
        Set(ByVal Value As Int32)
            m_intUIFormIndex = Value
        End Set
    End Property

    Public Property CheckSessionTimedout() As Boolean
        Get
            Return m_blnCheckSessionTimedout
        End Get
        Set(ByVal Value As Boolean)
            m_blnCheckSessionTimedout = Value
        End Set
    End Property

    Public Property ContainsPageInfo() As Boolean
        Get
            Return m_blnContainsPageInfo
        End Get
        Set(ByVal Value As Boolean)
            m_blnContainsPageInfo = Value
        End Set
    End Property

    ''' <summary>
    '''   Returns the current page table 
    ''' </summary>
    Public ReadOnly Property PageTable() As clsTable
        Get
            Return m_objTable
        End Get
    End Property

    ''' <summary>
    '''   Gets the page table from the last screen to see if we need to reset the toolbar
    ''' </summary>
    Public ReadOnly Property PreviousPageTable() As clsTable
        Get
            If PageInfos.Count < 2 Then Return Nothing
            Return GetTable(PageInfos(PageInfos.Count - 2).TableName)
        End Get
    End Property

    ''' <summary>The application's table of that name; Nothing when there is none.</summary>
    Private Function GetTable(ByVal strTableName As String) As clsTable
        Dim colTables As clsTableDictionary = CType(Application("Tables"), clsTableDictionary)
        If colTables Is Nothing OrElse strTableName = "" Then Return Nothing
        Return colTables.Item(strTableName)
    End Function

    ''' <summary>The user control that shows the page's list.</summary>
    Public Property SubControl() As clsUserControlBase

    Public ReadOnly Property Profile() As clsProfile
        Get
            ' The signed-in user's profile, kept in the session at login; Nothing before.
            Return CType(HttpContext.Current.Session(gcsSESSION_PROFILE), clsProfile)
        End Get
    End Property

    Public Property MessageBox() As ucMessageBox
        Get
            Return m_objAlertMessageBox
        End Get
        Set(ByVal Value As ucMessageBox)
            m_objAlertMessageBox = Value
        End Set
    End Property

    ''' <summary>
    ''' The session check runs only if CheckSessionTimedout was set to True before this is called;
    ''' it defaults to False.
    ''' </summary>
    Protected Sub PageBase_Load(Optional ByVal phTopBar As System.Web.UI.WebControls.PlaceHolder = Nothing)

        '* Check the session if required
        If m_blnCheckSessionTimedout Then
            HasSessionTimedOut()
        End If

        '* The page's table is the one its page info names
        If PageInfo IsNot Nothing Then m_objTable = GetTable(PageInfo.TableName)

        '* The top bar goes in the page's placeholder for it
        If phTopBar IsNot Nothing Then phTopBar.Controls.Add(LoadControl("ucTopBar.ascx"))

    End Sub

    Private Sub HasSessionTimedOut()

        ' A session that holds no signed-in profile has timed out: the user logs in again.
        If Me.Profile Is Nothing Then Response.Redirect(clsSystemUIForms.cLOGIN)

    End Sub

    ''' <summary>
    ''' A button in a new row of objTable for each expected method that the profile holds on the
    ''' page's table, its caption and image from the method's button, its click the method's event.
    ''' </summary>
    Public Function AddMethodsToTable(ByVal objTable As System.Web.UI.WebControls.Table, ByVal colExpectedMethods As clsExpectedMethodCollection, ByVal objProfile As clsProfile) As System.Web.UI.WebControls.Table

        Dim objRow As New TableRow
        For Each objExpected As clsExpectedMethod In colExpectedMethods
            If objProfile.HasMethodAccess(Me.PageTable, CType(objExpected.MethodID, clsDBConstants.Methods)) Then
                Dim objButton As New K1Controls.ImageButton
                Dim objEvent As EventHandler = objExpected.MethodEvent
                Dim objMethod As clsMethod = clsMethod.GetItem(objExpected.MethodID, gobjDatabase)
                Dim objCell As New TableCell

                objButton.ID = objExpected.ControlName
                If objMethod IsNot Nothing Then LoadButton(objButton, objMethod.Button)
                AddHandler objButton.Click, AddressOf objEvent.Invoke
                objCell.Controls.Add(objButton)
                objRow.Cells.Add(objCell)
            End If
        Next
        objTable.Rows.Add(objRow)

        Return objTable

    End Function

    ''' <summary>
    ''' Loads the message box into the page's placeholder. A message that the page info carries
    ''' is shown when the page renders.
    ''' </summary>
    Public Sub CreateMessageBox(ByRef objMessageBox As ucMessageBox, ByRef phMessageBox As System.Web.UI.WebControls.PlaceHolder)

        objMessageBox = CType(LoadControl("ucMessageBox.ascx"), ucMessageBox)
        objMessageBox.PageBase = Me
        phMessageBox.Controls.Add(objMessageBox)
        m_objAlertMessageBox = objMessageBox

    End Sub

    Protected Overrides Sub OnPreRender(ByVal e As System.EventArgs)

        MyBase.OnPreRender(e)
        ' The page info's message is shown once.
        If m_objAlertMessageBox IsNot Nothing AndAlso PageInfo IsNot Nothing AndAlso PageInfo.MessageInfo IsNot Nothing Then
            ClientScript.RegisterStartupScript(Me.GetType, "MessageBox", m_objAlertMessageBox.ShowMessageBox(PageInfo.MessageInfo), True)
            PageInfo.MessageInfo = Nothing
        End If

    End Sub

    Public Function AssignFontToControl(ByVal objControl As System.Web.UI.WebControls.WebControl, Optional ByVal eFontType As clsUIFormInfo.enumFontType = clsUIFormInfo.enumFontType.NORMAL, Optional ByVal blnApplyDropshadow As Boolean = False) As System.Web.UI.WebControls.WebControl

        Return objControl

    End Function

    Public Function AssignFontToControl(ByVal objControl As System.Web.UI.HtmlControls.HtmlControl, Optional ByVal eFontType As clsUIFormInfo.enumFontType = clsUIFormInfo.enumFontType.NORMAL, Optional ByVal blnApplyDropshadow As Boolean = False) As System.Web.UI.HtmlControls.HtmlControl

        Return objControl

    End Function

    Public Function GetText(ByVal intIndex As Int32) As String

        Return Nothing

    End Function

    ''' <summary>
    ''' The mask user control for a field, chosen by its data type: yes/no, date, number,
    ''' document or text; a field that refers to another table's record, an encrypted or an
    ''' auto-numbered field has its own control.
    ''' </summary>
    Public Overloads Function LoadControl(ByVal objField As clsField, ByVal eMaskType As clsMaskPageInfo.enumMaskType) As clsMaskUserControlBase
        Dim strControl As String
        Select Case objField.DataType
            Case SqlDbType.Bit
                strControl = "ucBoolean.ascx"
            Case SqlDbType.DateTime, SqlDbType.SmallDateTime, SqlDbType.Date
                strControl = "ucCalendar.ascx"
            Case SqlDbType.Int, SqlDbType.BigInt, SqlDbType.SmallInt, SqlDbType.TinyInt, SqlDbType.Decimal, SqlDbType.Float, SqlDbType.Real, SqlDbType.Money
                strControl = "ucNumber.ascx"
            Case SqlDbType.Image, SqlDbType.VarBinary
                strControl = "ucEDOC.ascx"
            Case Else
                strControl = "ucText.ascx"
        End Select
        If objField.ForeignTableID > 0 Then strControl = "ucLink.ascx"
        If objField.IsEncrypted Then strControl = "ucEncryptedText.ascx"
        If objField.AutoNumberFormat IsNot Nothing Then strControl = "ucAutoNumberFormatText.ascx"
        Return CType(MyBase.LoadControl(strControl), clsMaskUserControlBase)
    End Function

    ''' <summary>The value of a property (such as "Text") of the page's control with the given ID.</summary>
    Public Function GetText(ByVal strControlID As String, ByVal strProperty As String) As String
        Dim objControl As Control = Me.FindControlRecursive(Me, strControlID)
        If objControl Is Nothing Then Return Nothing
        Return CStr(CallByName(objControl, strProperty, CallType.Get))
    End Function

    Private Function FindControlRecursive(ByVal objParent As Control, ByVal strControlID As String) As Control
        If objParent.ID = strControlID Then Return objParent
        For Each objChild As Control In objParent.Controls
            Dim objFound As Control = FindControlRecursive(objChild, strControlID)
            If objFound IsNot Nothing Then Return objFound
        Next
        Return Nothing
    End Function

    ''' <summary>The button with that index (clsDBConstants.Buttons) among the application's buttons.</summary>
    Public Function LoadButton(ByVal objButton As K1Controls.ImageButton, ByVal intButtonIndex As Int32) As K1Controls.ImageButton

        Dim colButtons As clsButtonCollection = CType(Application("Buttons"), clsButtonCollection)
        If colButtons IsNot Nothing Then
            For Each objK1Button As clsButton In colButtons
                If objK1Button.ID = intButtonIndex Then Return LoadButton(objButton, objK1Button)
            Next
        End If
        Return objButton

    End Function

    ''' <summary>
    ''' The button's caption, and the images of its icon that frmLoadApplication.SaveButton wrote:
    ''' the up image, and the hover image while the pointer is over it.
    ''' </summary>
    Public Function LoadButton(ByVal objButton As K1Controls.ImageButton, ByVal objK1Button As clsButton) As K1Controls.ImageButton

        If objK1Button Is Nothing Then Return objButton
        objButton.Text = objK1Button.Name
        objButton.ToolTip = objK1Button.Name
        If objK1Button.Icon IsNot Nothing AndAlso objK1Button.Icon.UpEDOC IsNot Nothing Then
            objButton.ImageUrl = frmLoadApplication.ImageUrl(objK1Button.Icon.UpEDOC)
            If objK1Button.Icon.HoverEDOC IsNot Nothing Then
                objButton.Attributes("onmouseover") = "this.src='" & ResolveUrl(frmLoadApplication.ImageUrl(objK1Button.Icon.HoverEDOC)) & "';"
                objButton.Attributes("onmouseout") = "this.src='" & ResolveUrl(objButton.ImageUrl) & "';"
            End If
        End If
        Return objButton

    End Function

    Protected Sub ErrorOccurred(ByVal strFunction As String, ByVal ex As Exception)

        Dim objError As clsError
        objError = New clsError

        ' Left caps the reported location at 100 characters, counted over the type name, colon and
        ' function name together.
        objError.Report(Left(Me.ToString() & ":" & strFunction, 100), ex)
    End Sub

    Protected Sub ErrorOccurred(ByVal strPage As String, ByVal strFunction As String, ByVal ex As Exception)

        Dim objError As clsError
        objError = New clsError

        ' Same as above, but uses the given page name in place of the type name.
        objError.Report(Left(strPage & ":" & strFunction, 100), ex)
    End Sub

    Protected Overrides Function OnBubbleEvent(ByVal source As Object, ByVal args As System.EventArgs) As Boolean

        Return MyBase.OnBubbleEvent(source, args)

    End Function

    ''' <summary>The page's form name (for example "frmMain").</summary>
    Public Property FormID() As String

    Public Sub NavigateToPage(ByVal strURL As String)
        Response.Redirect(strURL)
    End Sub

    Public Sub NavigateToPage(ByVal strURL As String, ByVal strTable As String)
        AddPageInfo(New clsPageInfo(strURL, strTable), False)
        Response.Redirect(strURL)
    End Sub

    ''' <summary>Leaves the current page for the one before it, or for the start page when there is none.</summary>
    Public Sub NavigateBack()
        If PageInfos.Count > 0 Then PageInfos.RemoveAt(PageInfos.Count - 1)
        If PageInfos.Count = 0 Then
            Response.Redirect(clsSystemUIForms.cMAIN)
        Else
            Response.Redirect(PageInfos(PageInfos.Count - 1).URL)
        End If
    End Sub

    ''' <summary>A search of the table strSearchType names.</summary>
    Public Sub NavigateToSearchPage(ByVal strURL As String, ByVal strSearchType As String, ByVal eSearchType As clsSearchPageInfo.enumSearchType)
        NavigateToSearchPage(New clsSearchPageInfo(strURL, strSearchType, "", New Hashtable, Nothing, Nothing, Nothing, New clsMaskObjDictionary, eSearchType, Nothing, "", Nothing))
    End Sub

    ''' <summary>The search a page info describes, such as one that picks a record for a link.</summary>
    Public Sub NavigateToSearchPage(ByVal objSearchPageInfo As clsSearchPageInfo)
        AddPageInfo(objSearchPageInfo, False)
        Response.Redirect(objSearchPageInfo.URL)
    End Sub

    ''' <summary>
    ''' Int32.MinValue is the default when no type ID is passed, so it differs from an explicit 0.
    ''' </summary>
    Public Sub NavigateToMaskPage(ByVal strURL As String, ByVal eType As clsMaskPageInfo.enumMaskType, ByVal objTable As clsTable, ByVal colSelectedIDs As System.Collections.Hashtable, ByVal objSearchPageInfo As clsSearchPageInfo, ByVal blnRepeatPageInfo As Boolean, Optional ByVal intTypeID As Int32 = Int32.MinValue)
        ' A mask opened from a mask keeps that one as its parent; a repeated mask page info (the
        ' same mask again) takes the place of the current one, so Back still leads to where the
        ' mask was opened from.
        Dim objParent As clsMaskPageInfo = TryCast(PageInfo, clsMaskPageInfo)
        If blnRepeatPageInfo AndAlso objParent IsNot Nothing Then objParent = objParent.MaskPageInfo
        AddPageInfo(New clsMaskPageInfo(strURL, objTable.Name, eType, colSelectedIDs, objParent, Nothing, objSearchPageInfo, intTypeID), blnRepeatPageInfo)
        Response.Redirect(strURL)
    End Sub

    ''' <summary>Adds a page info to the history, in place of the current one when asked.</summary>
    Protected Sub AddPageInfo(ByVal objPageInfo As clsPageInfo, ByVal blnReplaceCurrent As Boolean)
        If blnReplaceCurrent AndAlso PageInfos.Count > 0 Then PageInfos.RemoveAt(PageInfos.Count - 1)
        PageInfos.Add(objPageInfo)
    End Sub

#Region " Top bar "

    Private Const m_cSESSION_PREVOBJECTUNID As String = "PrevObjectUnid"
    Private Const m_cSESSION_NOTEBOOKS As String = "ListOfNotebooks"
    Private Const m_cSESSION_TRANSCOMMANDS As String = "TransCommands"

    ''' <summary>The version of the running build, shown in the top bar.</summary>
    Public ReadOnly Property ImplementationVersion() As String
        Get
            Return GetType(clsPageBase).Assembly.GetName().Version.ToString
        End Get
    End Property

    ''' <summary>The address the browser came from; "" when there is none.</summary>
    Public ReadOnly Property PrevPage() As String
        Get
            If Request.UrlReferrer Is Nothing Then Return ""
            Return Request.UrlReferrer.PathAndQuery
        End Get
    End Property

    ''' <summary>The unique identifier of the object shown before this one.</summary>
    Public Property PrevObjectUnid() As String
        Get
            Return CStr(Session(m_cSESSION_PREVOBJECTUNID))
        End Get
        Set(ByVal Value As String)
            Session(m_cSESSION_PREVOBJECTUNID) = Value
        End Set
    End Property

    Public Property ListOfNotebooks() As ArrayList
        Get
            Return CType(Session(m_cSESSION_NOTEBOOKS), ArrayList)
        End Get
        Set(ByVal Value As ArrayList)
            Session(m_cSESSION_NOTEBOOKS) = Value
        End Set
    End Property

    ''' <summary>Drops the transaction commands the session holds.</summary>
    Public Sub truncTransCommand()
        Session.Remove(m_cSESSION_TRANSCOMMANDS)
    End Sub

    Public ReadOnly Property Logger() As clsLogger
        Get
            Return New clsLogger
        End Get
    End Property

    ''' <summary>Back to the previous page of the session's page history, as the pages' own Back.</summary>
    Public Sub PreviousPage()
        NavigateBack()
    End Sub

    ''' <summary>Goes back to the previous page with the parameters in its query string.</summary>
    Public Sub ObjectPreviousPage(ByVal arrParams As ArrayList)
        Dim strURL As String = If(PrevPage = "", Request.Path, PrevPage.Split("?"c)(0))
        Dim strSeparator As String = "?"

        For Each objParam As UI.clsPageParams In arrParams
            strURL &= strSeparator & HttpUtility.UrlEncode(objParam.Name) & "=" & HttpUtility.UrlEncode(objParam.Value)
            strSeparator = "&"
        Next
        Response.Redirect(strURL)
    End Sub

    ''' <summary>Goes to the start page, where the user chooses again.</summary>
    Public Sub ShowSpotChoices()
        Response.Redirect(clsSystemUIForms.cMAIN)
    End Sub

#End Region

End Class
