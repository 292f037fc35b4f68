' Shows the wizard's opening page: InitializeForm fills lblMessage with the target database
' version from clsUpdateInfo.cCURRENT_DB_VERSION, describes the steps that follow, and ends with a
' prompt to press Next.
Partial Public Class ucWelcome

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Overrides Sub InitializeForm()
        MyBase.InitializeForm()
        lblMessage.Text = "This wizard updates a TORMEVEL database to version " & clsUpdateInfo.cCURRENT_DB_VERSION & "." & Environment.NewLine & Environment.NewLine & _
         "It reaches the TORMEVEL server's DRM web service, tests and prepares the database, and signs in as a TORMEVEL administrator to run the update as." & _
         Environment.NewLine & Environment.NewLine & "Press Next to begin."
    End Sub



End Class
