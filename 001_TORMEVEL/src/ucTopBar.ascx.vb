Public Class ucTopBar
    Inherits TORMEVEL.clsUserControlBase

#Region " Web Form Designer Generated Code "

    '''<summary>
    '''	This call is required by the Web Form Designer.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

#Region "  Page Methods  "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Try

            ' Script attributes, the bar contents and the version text are built only on the first
            ' request. Post backs restore the bar from session instead. Only ComponentException is
            ' wrapped below.
            If Not Page.IsPostBack Then

                AddClientScript()

                ShowTopBar()

                ' The label renders this text as markup, so the BR tags become line breaks. The
                ' session ID is shown next to the version.
                lblTable.Text = "Your version number is " & m_objPageBase.ImplementationVersion & " (" & Me.PageBase.Session.SessionID & ").<BR><BR><BR>"

            Else

                RestoreTopBarFromSession()

            End If

        Catch ex As Exceptions.ComponentException

            Throw New Exceptions.ComponentException("Error ocurred in Load event.", ex)

        End Try
    End Sub

#End Region

    Private Sub AddClientScript()

        'Version Fyi Panel
        pnlWorld.Attributes("Onmouseover") = "showPanel('" & panHistory.ClientID & "');"
        ' Client IDs are needed because the script finds the history panel by its rendered ID, not
        ' its server ID.
        pnlWorld.Attributes("Onmouseout") = "hidePanel('" & panHistory.ClientID & "');"

        btnPrevPage.Attributes("Onmouseover") = "BackPageOver()"
        btnPrevPage.Attributes("Onmouseout") = "BackPageOut()"

        btnPrevObj.Attributes("Onmouseover") = "BackObjOver()"
        btnPrevObj.Attributes("Onmouseout") = "BackObjOut()"

    End Sub

    Private Sub btnPrevPage_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnPrevPage.Click

        'Load previous page
        Dim strPrevPage As String

        strPrevPage = Me.PageBase.PrevPage

        mobjGUI.PreviousPage()

    End Sub

    Private Sub btnPrevObj_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnPrevObj.Click

        'Load the page of the previous object
        Dim arrParams As New ArrayList
        With arrParams

            ' The previous object's Unid is passed under the key ObjectUnid.
            .Add(New UI.clsPageParams("ObjectUnid", Me.PageBase.PrevObjectUnid))

        End With

        mobjGUI.ObjectPreviousPage(arrParams)

    End Sub

    Private Sub btnFlash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlash.Click

        'Clear notebook and transactions
        Me.PageBase.ListOfNotebooks = Nothing
        ' Notebooks and transactions are cleared before logging and navigation, so the choices
        ' page is reached with both already emptied.
        Me.PageBase.truncTransCommand()

        'Log the click
        Dim strMessage As String
        strMessage = "User clicked on FLASH."
        Me.PageBase.Logger.WriteVerbose(strMessage)

        'Go to the spotChoices page
        mobjGUI.ShowSpotChoices()

    End Sub

    Private Const m_cSESSION_TOPBAR As String = "TopBar"

    ''' <summary>
    ''' Shows each back button only where there is somewhere to go back to, and keeps that in the
    ''' session for post backs.
    ''' </summary>
    Private Sub ShowTopBar()
        Me.PageBase.Session(m_cSESSION_TOPBAR) = New Boolean() {Me.PageBase.PrevPage <> "", Me.PageBase.PrevObjectUnid <> ""}
        RestoreTopBarFromSession()
    End Sub

    Private Sub RestoreTopBarFromSession()
        Dim arrShow As Boolean() = CType(Me.PageBase.Session(m_cSESSION_TOPBAR), Boolean())

        If arrShow Is Nothing Then Return
        btnPrevPage.Visible = arrShow(0)
        btnPrevObj.Visible = arrShow(1)
    End Sub

    Private Sub btnHistoryIcon_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)

    End Sub

End Class
