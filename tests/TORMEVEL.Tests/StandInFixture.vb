
' **************************************************************************
'	StandInFixture : starts the SQL Server stand-in and its MariaDB through
'	stubs/sqlserver/start.sh --load (schema and seed data of
'	001_TORMEVEL/database) on a private folder and a free port, and stops
'	them after the tests of the "Database" collection.
' **************************************************************************
Public Class StandInFixture
    Implements IDisposable

    ''' <summary>
    ''' The repository folder, found by walking up from the test binaries until
    ''' stubs/sqlserver/start.sh exists.
    ''' </summary>
    Public ReadOnly Root As String
    Public ReadOnly Port As Integer
    Public ReadOnly DataDirectory As String
    Public ReadOnly ConnectionString As String

    Public Sub New()
        Root = AppDomain.CurrentDomain.BaseDirectory
        ' TrimEnd drops the trailing "/" so that GetDirectoryName moves up one folder on each
        ' pass.
        Do Until IO.File.Exists(IO.Path.Combine(Root, "stubs", "sqlserver", "start.sh"))
            Root = IO.Path.GetDirectoryName(Root.TrimEnd("/"c))
        Loop
        ' Port 0 takes a free port, which is released again so the started database can bind it.
        Dim objListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objListener.Start()
        Port = CType(objListener.LocalEndpoint, Net.IPEndPoint).Port
        objListener.Stop()
        ' The folder name includes the port, so runs on different ports keep separate data.
        DataDirectory = IO.Path.Combine(IO.Path.GetTempPath(), "tormevel-tests-" & Port.ToString)
        RunScript("start.sh", "--load")
        ConnectionString = "Data Source=127.0.0.1," & Port.ToString & ";Initial Catalog=TORMEVEL;User ID=sa;Password=TormevelSa1"
    End Sub

    Private Sub RunScript(ByVal strScript As String, ByVal strArguments As String)
        ' The script path is quoted so that a Root containing spaces still reaches bash as one
        ' argument.
        Dim objInfo As New ProcessStartInfo("bash", """" & IO.Path.Combine(Root, "stubs", "sqlserver", strScript) & """ " & strArguments)
        objInfo.UseShellExecute = False
        objInfo.EnvironmentVariables("SQLSTANDIN_DIR") = DataDirectory
        objInfo.EnvironmentVariables("SQLSTANDIN_PORT") = Port.ToString
        Using objProcess As Process = Process.Start(objInfo)
            objProcess.WaitForExit()
            ' A failing script stops the fixture, and the message points to the data folder.
            If objProcess.ExitCode <> 0 Then Throw New InvalidOperationException(strScript & " failed; see " & DataDirectory)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Run with the same folder and port variables, so stop.sh acts on the instance that
        ' start.sh began.
        RunScript("stop.sh", "")
    End Sub

End Class

''' <summary>
''' xUnit creates one StandInFixture for all classes marked Collection("Database") and disposes it
''' after their last test.
''' </summary>
<CollectionDefinition("Database")>
Public Class DatabaseCollection
    Implements ICollectionFixture(Of StandInFixture)
End Class
