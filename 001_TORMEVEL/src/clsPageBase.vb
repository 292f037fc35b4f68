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
            Return Nothing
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
            Return Nothing
        End Get
    End Property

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

    End Sub

    Private Sub HasSessionTimedOut()

    End Sub

    Public Function AddMethodsToTable(ByVal objTable As System.Web.UI.WebControls.Table, ByVal colExpectedMethods As clsExpectedMethodCollection, ByVal objProfile As clsProfile) As System.Web.UI.WebControls.Table

        Return objTable

    End Function

    Public Sub CreateMessageBox(ByRef objMessageBox As ucMessageBox, ByRef phMessageBox As System.Web.UI.WebControls.PlaceHolder)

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
    ''' document or text.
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

    Public Function LoadButton(ByVal objButton As K1Controls.ImageButton, ByVal intButtonIndex As Int32) As K1Controls.ImageButton

        Return objButton

    End Function

    Public Function LoadButton(ByVal objButton As K1Controls.ImageButton, ByVal objK1Button As clsButton) As K1Controls.ImageButton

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

    End Sub

    Public Sub NavigateBack()

    End Sub

    Public Sub NavigateToSearchPage(ByVal strURL As String, ByVal strSearchType As String, ByVal eSearchType As clsSearchPageInfo.enumSearchType)

    End Sub

    ''' <summary>
    ''' Int32.MinValue is the default when no type ID is passed, so it differs from an explicit 0.
    ''' </summary>
    Public Sub NavigateToMaskPage(ByVal strURL As String, ByVal eType As clsMaskPageInfo.enumMaskType, ByVal objTable As clsTable, ByVal colSelectedIDs As System.Collections.Hashtable, ByVal objSearchPageInfo As clsSearchPageInfo, ByVal blnRepeatPageInfo As Boolean, Optional ByVal intTypeID As Int32 = Int32.MinValue)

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

    Public Sub PreviousPage()
        If PrevPage <> "" Then Response.Redirect(PrevPage)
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
