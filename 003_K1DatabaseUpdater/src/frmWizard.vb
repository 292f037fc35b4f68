Imports System.Data.SqlClient
Imports System.Security.Principal

Public Class frmWizard

    Public Sub New(Optional ByVal blnSilentMode As Boolean = False)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_blnSilentMode = blnSilentMode

        ' m_blnSilentMode must be set before Show, because Show raises Load, which reads
        ' SilentMode to decide whether to hide the form.
        If (blnSilentMode = True) Then

            'we are in silent mode.
            Me.Show()

        End If

    End Sub

    ''' <summary>The wizard started with the command line's arguments (what the silent mode did not take).</summary>
    Public Sub New(ByVal strArguments As String)
        Me.New(False)
        frmMain = Me
        Me.Text = g_strTitle
    End Sub

    ''' <summary>The steps in their order, each with its control.</summary>
    Private Sub CreateSteps()
        clsSteps.cWELCOME = "Welcome"
        clsSteps.cURL = "Web service"
        clsSteps.cCONNECTION = "Database"
        clsSteps.cLOGIN = "Login"
        clsSteps.cFINISH = "Finish"
        AddStep(New clsStep(clsSteps.cWELCOME, clsSteps.cURL), New ucWelcome)
        AddStep(New clsStep(clsSteps.cURL, clsSteps.cCONNECTION), New ucURL)
        AddStep(New clsStep(clsSteps.cCONNECTION, clsSteps.cLOGIN), New ucConnection)
        AddStep(New clsStep(clsSteps.cLOGIN, clsSteps.cFINISH), New ucLogin)
        AddStep(New clsStep(clsSteps.cFINISH, "Finish", Nothing), New ucFinish)
    End Sub

    Private Sub AddStep(ByVal objStep As clsStep, ByVal objControl As clsUserControlBase)
        objControl.MainForm = Me
        objControl.Step = objStep
        objStep.Control = objControl
        m_colSteps.Add(objStep.Key, objStep)
    End Sub

#Region "Properties"

    ''' <summary>
    ''' m_colSteps is created only in Load, so GetStep and SetupForm fail with a null reference if
    ''' they are called before the form loads.
    ''' </summary>
    Private m_colSteps As clsStepDictionary
    Private m_strCurrentKey As String
    Private m_blnUpdated As Boolean
    Private m_objK1WS As K1DatabaseUpdater.K1DRM.DRMWse
    Private m_strDomain As String
    Private m_strApplication As String
    Private m_strConnection As String
    Private m_intDatabaseType As Integer
    Private m_objDB As clsDB

    Private m_blnSilentMode As Boolean
    Private m_blnCancel As Boolean

    Public Class clsSteps

        ''' <summary>
        ''' These shared keys start as Nothing. GetStep finds steps in m_colSteps by them, so each
        ''' key must be assigned before a step is looked up.
        ''' </summary>
        Public Shared cWELCOME As String
        Public Shared cURL As String
        Public Shared cCONNECTION As String
        Public Shared cLOGIN As String
        Public Shared cFINISH As String

    End Class

    Public Property DBUpdated() As Boolean
        Get
            Return m_blnUpdated
        End Get
        Set(ByVal Value As Boolean)
            m_blnUpdated = Value
        End Set
    End Property
    Public Property DRMWS() As K1DatabaseUpdater.K1DRM.DRMWse
        Get
            Return m_objK1WS
        End Get
        Set(ByVal Value As K1DatabaseUpdater.K1DRM.DRMWse)
            m_objK1WS = Value
        End Set
    End Property
    Public Property DomainName() As String
        Get
            Return m_strDomain
        End Get
        Set(ByVal Value As String)
            m_strDomain = Value
        End Set
    End Property
    Public Property ApplicationName() As String
        Get
            Return m_strApplication
        End Get
        Set(ByVal Value As String)
            m_strApplication = Value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return m_strConnection
        End Get
        Set(ByVal Value As String)
            m_strConnection = Value
        End Set
    End Property
    Public Property DatabaseType() As Integer
        Get
            Return m_intDatabaseType
        End Get
        Set(ByVal Value As Integer)
            m_intDatabaseType = Value
        End Set
    End Property
    Public Property DB() As clsDB
        Get
            Return m_objDB
        End Get
        Set(ByVal Value As clsDB)
            m_objDB = Value
        End Set
    End Property

    ''' <summary>The TORMEVEL profile the login step signed in; the upgrade runs as it.</summary>
    Public Property Profile() As TORMEVEL.clsProfile

    ''' <summary>What the update did (or why it did not), for the Finish step.</summary>
    Public Property UpdateMessage() As String = ""

    ''' <summary>Updates the database as the signed-in profile on a thread while the progress window animates; False with a message when it fails.</summary>
    Public Function UpdateDatabase() As Boolean
        Call New frmStatus().ShowWhile("Updating the database...", New Threading.Thread(Sub() m_blnUpdated = clsUpdateInfo.UpdateDatabase(m_objDB, Profile, SilentMode, UpdateMessage)))
        If Not m_blnUpdated Then K1MsgBox(UpdateMessage, True)
        Return m_blnUpdated
    End Function

    Public Property Cancelled() As Boolean
        Get
            Return m_blnCancel
        End Get
        Set(ByVal Value As Boolean)
            m_blnCancel = Value
        End Set
    End Property

    ''' <summary>
    ''' SilentMode is read-only: only the constructor sets it, so the mode cannot change while the
    ''' wizard runs.
    ''' </summary>
    Public ReadOnly Property SilentMode() As Boolean
        Get
            Return m_blnSilentMode
        End Get
    End Property

#End Region

#Region "Form Methods"

    Private Sub frmWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With Me

            Dim blnValid As Boolean

            .Show()

            'initialize our property bag.
            .m_colSteps = New clsStepDictionary

            'first step
            .CreateSteps()

            'Get our first step.
            .m_strCurrentKey = clsSteps.cWELCOME

            ' The web service proxy and its URL are set up before the welcome step is validated
            ' below.
            .m_objK1WS = New K1DatabaseUpdater.K1DRM.DRMWse
            .m_objK1WS.Url = APP_KF_WS_URL

            'do not show form in silent mode.
            If (.SilentMode = True) Then .Hide()

            'get our url.
            blnValid = .GetStep.ValidateStep
            blnValid = .GetStep.ValidateStep

            'set up our controls
            .SetupForm()

        End With

    End Sub

    ''' <summary>
    ''' Returns the step stored under m_strCurrentKey. Every navigation path changes that key first
    ''' and then calls this.
    ''' </summary>
    Private Function GetStep() As clsStep
        Return Me.m_colSteps.Item(Me.m_strCurrentKey)
    End Function

    ''' <summary>
    ''' Applies the current step's button state. Outside silent mode it also moves the step's
    ''' sidebar and title bar into MainFrame. Call it after every change to m_strCurrentKey.
    ''' </summary>
    Private Sub SetupForm()

        With Me

            Dim objStep As clsStep

            'get our current step
            objStep = .GetStep

            'set our next/prev buttons.
            .btnNext.Visible = objStep.BtnNextVisible
            .btnPrev.Visible = objStep.BtnPrevVisible
            .btnNext.Enabled = objStep.BtnNextEnabled
            .btnPrev.Enabled = objStep.BtnPrevEnabled
            .btnNext.ButtonText = objStep.BtnNextText

            If (.m_colSteps.IsFirst(.m_strCurrentKey)) Then .btnNext.Focus()

            ' In silent mode the step's sidebar and title bar are never parented to MainFrame.
            If (Not (.SilentMode)) Then
                'show the step in our own panel, under our title bar
                .panControl.Controls.Clear()
                objStep.Control.Dock = DockStyle.Fill
                .panControl.Controls.Add(objStep.Control)
                objStep.Control.InitializeForm()
                .UcTitleBar1.Title = g_strTitle & " - " & objStep.Key
            End If

            'refocus on first control.
            objStep.FirstControl.Focus()

        End With

    End Sub
    ''' <summary>
    ''' The key moves forward only when the current step validates. A failed validation keeps the
    ''' wizard on the same step.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click

        With Me

            'validate our current step
            If (.GetStep.ValidateStep = True) Then

                'move on to next step.
                .m_strCurrentKey = .m_colSteps.MoveNext(.m_strCurrentKey)

                'set up form.
                .SetupForm()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Moving back uses ValidatePrevStep, not ValidateStep, so a step can set different rules for
    ''' leaving backwards.
    ''' </summary>
    Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrev.Click

        With Me

            'validate our current step
            If (.GetStep.ValidatePrevStep = True) Then

                'move to previous step.
                .m_strCurrentKey = .m_colSteps.MovePrev(.m_strCurrentKey)

                'set up form.
                .SetupForm()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Sets both navigation buttons together. This overrides the per-step Enabled values until
    ''' SetupForm runs again.
    ''' </summary>
    Public Sub EnableDisableForm(ByVal blnEnable As Boolean)

        Me.btnNext.Enabled = blnEnable
        Me.btnPrev.Enabled = blnEnable

    End Sub

    Private Sub frmWizard_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed


    End Sub

#End Region

    Private Sub UcTitleBar1_CloseClicked() Handles UcTitleBar1.CloseClicked
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        'close the form.
        Me.Close()

    End Sub
End Class
