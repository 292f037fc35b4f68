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

        Return True
    End Function

    ''' <summary>
    ''' objDRMWS is ByRef so the caller gets the new proxy. If construction throws, it keeps its
    ''' previous value.
    ''' </summary>
    Public Shared Sub CreateWebServiceObject(ByRef objDRMWS As K1DRM.DRMWse, ByVal strURL As String)
        Try

            objDRMWS = New K1DRM.DRMWse
            objDRMWS.Url = strURL
            ' TimeToLive is in milliseconds, so 300000 is five minutes.
            objDRMWS.RequestSoapContext.Security.Timestamp.TimeToLive = 300000

        Catch objException As Exception
        End Try

    End Sub

    Private Sub txtDomain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDomain.KeyPress
        ValidationCounter()
    End Sub

    Private Sub txtApplication_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtApplication.KeyPress
        ValidationCounter()
    End Sub
End Class
