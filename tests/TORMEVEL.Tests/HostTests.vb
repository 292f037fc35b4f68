
' **************************************************************************
'	HostTests : 001_TORMEVEL/host's start.sh and stop.sh as a user runs them,
'	on free web ports and private folders; the stand-in keeps the port that
'	web.config names (in the database tests' collection, so that its MariaDB
'	is not installed while theirs is).
' **************************************************************************
<Collection("Database")>
Public Class HostTests

    Private ReadOnly m_objInfo As New ProcessStartInfo("bash")
    Private ReadOnly m_strHost As String

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_strHost = IO.Path.Combine(objStandIn.Root, "001_TORMEVEL", "host")
        m_objInfo.UseShellExecute = False
        For Each strSetting As String In {"TORMEVEL_PORT", "TORMEVEL_FASTCGI_PORT"}
            Dim objListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            objListener.Start()
            m_objInfo.EnvironmentVariables(strSetting) = CType(objListener.LocalEndpoint, Net.IPEndPoint).Port.ToString
            objListener.Stop()
        Next
        Dim strDirectory As String = IO.Path.Combine(IO.Path.GetTempPath(), "tormevel-host-tests-" & m_objInfo.EnvironmentVariables("TORMEVEL_PORT"))
        m_objInfo.EnvironmentVariables("TORMEVEL_HOST_DIR") = strDirectory
        m_objInfo.EnvironmentVariables("SQLSTANDIN_DIR") = strDirectory & "-sqlserver"
    End Sub

    Private Function Run(ByVal strScript As String) As Integer
        m_objInfo.Arguments = """" & IO.Path.Combine(m_strHost, strScript) & """"
        Using objProcess As Process = Process.Start(m_objInfo)
            objProcess.WaitForExit()
            Return objProcess.ExitCode
        End Using
    End Function

    ''' <summary>The status the login page answers a first request with.</summary>
    Private Function LoginPageStatus() As Integer
        Dim objRequest As Net.HttpWebRequest = CType(Net.WebRequest.Create("http://127.0.0.1:" & m_objInfo.EnvironmentVariables("TORMEVEL_PORT") & "/frmLogin.aspx"), Net.HttpWebRequest)
        Try
            Using objResponse As Net.HttpWebResponse = CType(objRequest.GetResponse(), Net.HttpWebResponse)
                Return CInt(objResponse.StatusCode)
            End Using
        Catch ex As Net.WebException When ex.Response IsNot Nothing
            Return CInt(CType(ex.Response, Net.HttpWebResponse).StatusCode)
        End Try
    End Function

    <Fact>
    Public Sub StartReturnsOnceTheLoginPageAnswersAndStartsAgainOverItsRunningSelf()
        Try
            Assert.Equal(0, Run("start.sh"))
            Assert.Equal(200, LoginPageStatus())
            ' start.sh stops the running server first; the new one starts once the old has let its port go.
            Assert.Equal(0, Run("start.sh"))
            Assert.Equal(200, LoginPageStatus())
        Finally
            Run("stop.sh")
        End Try
    End Sub

End Class
