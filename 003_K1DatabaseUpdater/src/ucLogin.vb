' Collects the support user's name and password, checks them against TORMEVEL, then logs in on a
' worker thread while a status window shows, and passes the resulting profile to MainForm to run
' the database update. CompleteForm must copy the text boxes into mobjCustomerInfo before starting
' the thread, because LoginToK1 reads the credentials from there. The worker thread and
' CompleteForm share m_blnThreadDone and m_objProfile, which are checked once ShowWhile returns.
Imports System.Threading

Partial Public Class ucLogin

    Dim m_objThread As Threading.Thread
    Dim m_objStatus As frmStatus
    ''' <summary>
    ''' Written by the worker thread; it stays False if ThreadSub does not reach its end.
    ''' </summary>
    Dim m_blnThreadDone As Boolean
    Dim m_blnContinue As Boolean
    Dim m_objProfile As TORMEVEL.clsProfile

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Overrides Sub InitializeForm()
        MyBase.InitializeForm()
    End Sub

    Private Function LoginToK1() As TORMEVEL.clsProfile
        Try
            Dim strUser As String
            Dim strCustomerName As String
            Dim strServerName As String
            Dim strDatabase As String
            Dim objUser As TORMEVEL.clsUser
            Dim objSysAdmin As TORMEVEL.clsSystemAdmin

            ' The system admin object built from the credentials supplies the server and database
            ' names used in the user's connection string.
            objSysAdmin = New TORMEVEL.clsSystemAdmin(mobjCustomerInfo.UserName, mobjCustomerInfo.Password)
            strUser = mobjCustomerInfo.UserName
            strServerName = objSysAdmin.ServerName
            strDatabase = objSysAdmin.DatabaseName
            strCustomerName = mobjCustomerInfo.ClientDomain
            objUser = New TORMEVEL.clsUser(strUser, mobjCustomerInfo.UserName, mobjCustomerInfo.Password, strDatabase, strServerName)
            ' The profile logs in against a database object made for the configured database type
            ' and this user's connection string.
            m_objProfile = TORMEVEL.clsProfile.Login(strUser, mobjCustomerInfo.Password, TORMEVEL.clsDatabaseBase.GetInstance(TORMEVEL.gobjDatabase.DatabaseType, objUser.ConnectionString))
            Return m_objProfile

        Catch objException As Exception
            ' Any failure yields Nothing, which CompleteForm reports as a failed login.
            Return Nothing
        End Try

    End Function

    Public Overrides Function ValidateForm() As Boolean
        Dim uidUserID As Guid
        Try
            If txtUserName.Text.Length = 0 Then
                MsgBox("Missing support user user name.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cyranix Seldelix")
                Return False
            End If

            If txtPassword.Text.Length = 0 Then
                MsgBox("Missing support user password.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cyranix Seldelix")
                Return False
            Else
                ' Checked only once both fields are non-empty, so an empty field never reaches the
                ' database.
                If Not TORMEVEL.clsUser.IsValidSupportUser(uidUserID, txtUserName.Text, txtPassword.Text) Then
                    MsgBox("Invalid support user name and/or password.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cyranix Seldelix")
                    Return False
                End If
            End If
        Catch objException As OleDb.OleDbException
            ' Nothing converts to False for a Boolean, so a database error fails validation,
            ' with its message.
            MsgBox(objException.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cyranix Seldelix")
            Return Nothing
        End Try
        Return True
    End Function

    Private Sub ThreadSub()
        Try
            ' Reset first so that a run which ends early leaves the flag False.
            m_blnThreadDone = False
            m_objProfile = LoginToK1()
            m_blnThreadDone = True
        Catch objException As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Signs in to TORMEVEL as the support user on a thread while the progress window shows; the
    ''' profile is what the upgrade runs as.
    ''' </summary>
    Public Overrides Function CompleteForm() As Boolean
        mobjCustomerInfo.UserName = txtUserName.Text
        mobjCustomerInfo.Password = txtPassword.Text
        m_objStatus = New frmStatus
        m_objThread = New Thread(AddressOf ThreadSub)
        m_objStatus.ShowWhile("Logging in to TORMEVEL...", m_objThread)
        ' Fails if the worker never finished or the login gave no profile; MainForm.Profile is
        ' left unchanged in that case.
        If Not m_blnThreadDone OrElse m_objProfile Is Nothing Then
            MsgBox("The TORMEVEL profile could not be logged in.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cyranix Seldelix")
            Return False
        End If
        ' The update runs under this profile, and its result becomes the page's result.
        MainForm.Profile = m_objProfile
        Return MainForm.UpdateDatabase()
    End Function

    Private Sub txtUserName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUserName.KeyPress
        ValidationCounter()
    End Sub

    Private Sub txtPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPassword.KeyPress
        ValidationCounter()

    End Sub

End Class
