Partial Public Class ucURL

    Friend Const cFileUploadUser As String = "K1SmartClientUserName"
    Friend Const cFileUploadPassword As String = "K1SmartClientPassword"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Overrides Sub InitializeForm()
        MyBase.InitializeForm()
    End Sub

    ''' <summary>
    ''' Only checks that both fields are filled, domain first. Nothing is sent to the web service
    ''' here.
    ''' </summary>
    Public Overrides Function ValidateForm() As Boolean

        If txtDomain.Text.Length = 0 Then
            MsgBox("Missing domain.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cyranix Seldelix")
            Return False
        End If

        If txtApplication.Text.Length = 0 Then
            MsgBox("Missing application.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cyranix Seldelix")
            Return False
        End If
        Return ReachDRM()
    End Function

    ''' <summary>
    ''' The DRM service at the address the domain and application make (http://domain/application/DRM.asmx)
    ''' answers with the server's connection; the wizard keeps the service, its address and that connection.
    ''' </summary>
    Private Function ReachDRM() As Boolean
        Dim strURL As String = "http://" & txtDomain.Text.Trim & "/" & txtApplication.Text.Trim & "/DRM.asmx"
        Dim objDRMWS As K1DRM.DRMWse = Nothing
        Dim strConnection As String = ""
        Dim intType As Integer
        Try
            CreateWebServiceObject(objDRMWS, strURL)
            If Not objDRMWS.GetConnectionInfo(strConnection, intType) Then Throw New InvalidOperationException("The service gave no connection.")
        Catch objException As Exception
            MsgBox("The DRM web service could not be reached at " & strURL & ": " & objException.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cyranix Seldelix")
            Return False
        End Try
        APP_KF_WS_URL = strURL
        MainForm.DRMWS = objDRMWS
        MainForm.DomainName = txtDomain.Text.Trim
        MainForm.ApplicationName = txtApplication.Text.Trim
        MainForm.ConnectionString = strConnection
        MainForm.DatabaseType = intType
        mobjCustomerInfo.ClientDomain = MainForm.DomainName
        Return True
    End Function

    ''' <summary>
    ''' objDRMWS is ByRef so the caller gets the new proxy. If construction throws, the caller
    ''' gets the exception.
    ''' </summary>
    Public Shared Sub CreateWebServiceObject(ByRef objDRMWS As K1DRM.DRMWse, ByVal strURL As String)
        Try

            objDRMWS = New K1DRM.DRMWse
            objDRMWS.Url = strURL
            ' TimeToLive is in milliseconds, so 300000 is five minutes.
            objDRMWS.RequestSoapContext.Security.Timestamp.TimeToLive = 300000
            ' The session's cookie goes back with every call; the calls are signed as the configured user.
            objDRMWS.CookieContainer = New Net.CookieContainer
            Dim strUser As String = Configuration.ConfigurationManager.AppSettings(cFileUploadUser)
            If strUser <> "" Then
                Dim objToken As New Microsoft.Web.Services2.Security.Tokens.UsernameToken(strUser, Configuration.ConfigurationManager.AppSettings(cFileUploadPassword))
                objDRMWS.RequestSoapContext.Security.Tokens.Add(objToken)
                objDRMWS.RequestSoapContext.Security.Elements.Add(New Microsoft.Web.Services2.Security.MessageSignature(objToken))
            End If
            objDRMWS.RequestSoapContext.Attachments.Add(New Microsoft.Web.Services2.Attachments.Attachment("text/plain", New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(TORMEVEL.WebService.clsWebServiceBase.WebServiceClients.cDRM))))

        Catch objException As Exception
            Throw
        End Try

    End Sub

    Private Sub txtDomain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDomain.KeyPress
        ValidationCounter()
    End Sub

    Private Sub txtApplication_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtApplication.KeyPress
        ValidationCounter()
    End Sub
End Class
