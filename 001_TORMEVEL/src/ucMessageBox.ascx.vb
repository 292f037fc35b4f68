Public Class ucMessageBox
    Inherits System.Web.UI.UserControl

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

#Region " Declarations "

    Private m_objPageBase As clsPageBase

#End Region

#Region " Public Properties "

    Public Property PageBase() As clsPageBase
        Get
            Return m_objPageBase
        End Get
        Set(ByVal Value As clsPageBase)
            m_objPageBase = Value
        End Set
    End Property

    Public ReadOnly Property MessageBoxPanel() As System.Web.UI.WebControls.Panel
        Get
            Return panMessageBox
        End Get
    End Property

#End Region

#Region " Methods "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        Try

            ' Each button passes its own ID to the same client function, and the value that
            ' function returns is handed back to the browser's click.
            btnYesOK.FunctionOnClick = "return doHideMessageBoxAndPostBack('btnYesOK');"
            btnNo.FunctionOnClick = "return doHideMessageBoxAndPostBack('btnNo');"


        Catch ex As Exception
            Throw New Exceptions.ComponentException("Error ocurred in Load event.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' The message type picks the script: OK builds an alert, YesNo a confirm with yes and no
    ''' callbacks. Any other type leaves strFunc unassigned, so Nothing is returned.
    ''' </summary>
    Public Function ShowMessageBox(ByVal objMessageInfo As clsMessageInfo) As String

        ' Only ComponentException is wrapped here; any other exception reaches the caller
        ' unchanged.
        Try

            Dim strFunc As String

            Select Case objMessageInfo.MessageType

                Case clsMessageInfo.enumMessageType.OK

                    strFunc = GetAlertScript(objMessageInfo.Message)

                Case clsMessageInfo.enumMessageType.YesNo

                    strFunc = GetConfirmScript(objMessageInfo.Message, objMessageInfo.YesScript, objMessageInfo.NoScript)

            End Select

            Return strFunc

        Catch ex As Exceptions.ComponentException
            Throw New Exceptions.ComponentException("Error ocurred in ShowMessageBox.", ex)
        End Try

    End Function

    Public Function GetAlertScript(ByVal strText As String) As String

        Try

            Dim strScript As String

            ' An alert passes empty strings for all three callback slots. For example, the text
            ' Saved gives showMessageBox('Saved', '', '', '');
            strScript = "showMessageBox('" & System.Web.HttpUtility.JavaScriptStringEncode(strText) & "', '', '', '');"

            Return strScript

        Catch ex As Exceptions.ComponentException
            Throw New Exceptions.ComponentException("Error ocurred in GetAlertScript.", ex)
        End Try

    End Function

    Public Function GetConfirmScript(ByVal strText As String, ByVal strYesFunc As String, ByVal strNoFunc As String) As String

        Try

            Dim strScript As String

            ' The yes function goes in the second slot and the no function in the fourth. The
            ' third slot is always empty.
            strScript = "showMessageBox('" & System.Web.HttpUtility.JavaScriptStringEncode(strText) & "', '" & strYesFunc & "', '', '" & strNoFunc & "');"

            Return strScript

        Catch ex As Exceptions.ComponentException
            Throw New Exceptions.ComponentException("Error ocurred in GetConfirmScript.", ex)
        End Try

    End Function

    Public Function GetHideBoxScript() As String

        Try

            Dim strScript As String

            strScript = "hideMessageBox();"

            Return strScript

        Catch ex As Exceptions.ComponentException
            Throw New Exceptions.ComponentException("Error ocurred in GetHideBoxScript.", ex)
        End Try

    End Function

#End Region

End Class
