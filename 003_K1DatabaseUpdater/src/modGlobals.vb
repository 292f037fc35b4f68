''' <summary>The wizard's shared settings, titles and messages.</summary>
Public Module modGlobals

    ''' <summary>The database types of the updater's scripts and silent mode (the numbers of TORMEVEL's enumDatabaseType).</summary>
    Public Enum DBTypeEnum
        MSSQLServer = 1
        Oracle = 2
    End Enum

    Public Const MESSAGE_TESTCONNECTION As String = "The database could not be reached with the connection found. Check the connection settings."
    Public Const MESSAGE_NOCONNECTIONTYPE As String = "Choose the type of the database first."

    ''' <summary>The GLOBAL database version the connection step read from data_version (V350 is 3.5).</summary>
    Public g_dblCareGlobalVersion As Double

    ''' <summary>The DRM service's address: built by the URL step from its domain and application.</summary>
    Public APP_KF_WS_URL As String = "http://localhost/TORMEVEL/DRM.asmx"

    ''' <summary>The support user the login step signs in as, and the domain of the URL step.</summary>
    Public mobjCustomerInfo As New clsCustomerInfo

    ''' <summary>The wizard's main form.</summary>
    Public frmMain As frmWizard

    ''' <summary>The wizard's title, set at start (SetTitle).</summary>
    Public g_strTitle As String = ""

    ''' <summary>The key presses in the steps' text boxes since the wizard started.</summary>
    Public g_intValidationCount As Integer

    ''' <summary>The window title: the one given on the command line, else the application's name and version.</summary>
    Public Sub SetTitle(ByVal strTitle As String, ByVal strCompany As String, ByVal strApplication As String, ByVal strVersion As String)
        g_strTitle = If(strTitle.Trim <> "", strTitle.Trim, strApplication & " " & strVersion & " - " & strCompany)
    End Sub

    ''' <summary>Counts an edit of a step's text box.</summary>
    Public Sub ValidationCounter()
        g_intValidationCount += 1
    End Sub

End Module

''' <summary>The message box title of the connection step.</summary>
Public Class K1Updater
    Public Shared ReadOnly UpdaterTitle As String = cAPPNAME
End Class

''' <summary>The support user's credentials and the client's domain.</summary>
Public Class clsCustomerInfo
    Public Property UserName As String = ""
    Public Property Password As String = ""
    Public Property ClientDomain As String = ""
End Class

''' <summary>A database's section of temp.ini: its keys, written as key=value lines.</summary>
Public Class clsDatabase

    Public Enum eKey
        SystemSpecificSetup
    End Enum

    Private ReadOnly m_colKeys As New List(Of String)

    Public Sub AddKey(ByVal eKeyName As eKey, ByVal strValue As String)
        m_colKeys.Add(eKeyName.ToString & "=" & strValue)
    End Sub

    Public Function GetLine() As String
        Return String.Join(Environment.NewLine, m_colKeys)
    End Function

End Class
