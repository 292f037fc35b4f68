' **************************************************************************
'	WizardTests : the database updater's wizard and its steps, on the SQL
'	Server stand-in, as a user walks through them (under xvfb-run).
' **************************************************************************
<Collection("Database")>
Public Class WizardTests
    Implements IDisposable

    Private ReadOnly m_objStandIn As StandInFixture
    ''' <summary>
    ''' The working directory is captured before the constructor changes it, so Dispose can return
    ''' to it.
    ''' </summary>
    Private ReadOnly m_strFolder As String = CurDir()
    ''' <summary>
    ''' The GLOBAL registry value found before the test, or Nothing if there was none, kept for
    ''' Dispose to restore.
    ''' </summary>
    Private ReadOnly m_objGlobal As Object

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        ' The web application's database, as the connection step leaves it.
        gobjDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        ' The stored GLOBAL connection the connection step finds, and the folder of its scripts.
        Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\K1BusinessSolutions\TORMEVEL")
            ' Read before it is overwritten, so the user's setting can be restored.
            m_objGlobal = objKey.GetValue("GLOBAL")
            ' The Provider keyword turns the SqlClient string into the OLE DB form the connection
            ' step expects to find.
            objKey.SetValue("GLOBAL", "Provider=SQLOLEDB;" & objStandIn.ConnectionString)
        End Using
        ' Relative paths, such as the scripts folder and temp.ini, resolve against the updater's
        ' folder.
        ChDir(IO.Path.Combine(objStandIn.Root, "003_K1DatabaseUpdater"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The user's own setting comes back.
        Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\K1BusinessSolutions\TORMEVEL")
            ' With False, DeleteValue does not throw if the value is already gone.
            If m_objGlobal Is Nothing Then objKey.DeleteValue("GLOBAL", False) Else objKey.SetValue("GLOBAL", m_objGlobal)
        End Using
        ChDir(m_strFolder)
    End Sub

    Private Shared Function Field(Of T)(ByVal objOwner As Object, ByVal strName As String) As T
        ' It reads non-public instance fields only; a name that is not such a field makes GetField
        ' return Nothing, and GetValue then throws.
        Return CType(objOwner.GetType().GetField(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objOwner), T)
    End Function

    ''' <summary>Closes each message box the wizard shows (as its user would) and counts them, until the count is read.</summary>
    Friend Shared Function DismissMessages() As Func(Of Integer)
        ' The count is captured by both lambdas, so the tick handler adds to it and the returned
        ' function reads it.
        Dim intCount As Integer
        Dim objTimer As New Timer With {.Interval = 200}
        ' The timer ticks on the window thread, so it also runs while a modal message box pumps
        ' messages and can close it.
        AddHandler objTimer.Tick, Sub()
                                      For Each objForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                          If objForm.GetType().Name = "MessageBoxForm" Then
                                              intCount += 1
                                              objForm.Close()
                                          End If
                                      Next
                                  End Sub
        objTimer.Start()
        ' Reading the count stops the timer, so boxes shown afterwards are not counted or closed.
        Return Function()
                   objTimer.Stop()
                   Return intCount
               End Function
    End Function

    ''' <summary>
    ''' Counts the times a timer of the window (as the progress bar's) could run while the progress
    ''' window shows, until the count is read: only a window whose work runs on a thread lets it.
    ''' </summary>
    Friend Shared Function CountStatusTicks() As Func(Of Integer)
        Dim intTicks As Integer
        Dim objTimer As New Timer With {.Interval = 20}
        ' One tick is counted per 20 ms while a frmStatus is open. A window thread kept busy by
        ' the work cannot run ticks, so those ticks are lost and the count stays low.
        AddHandler objTimer.Tick, Sub() If Application.OpenForms.Cast(Of Form)().Any(Function(objForm) objForm.GetType().Name = "frmStatus") Then intTicks += 1
        objTimer.Start()
        Return Function()
                   objTimer.Stop()
                   Return intTicks
               End Function
    End Function

    <Fact>
    Public Sub NextAndBackWalkTheStepsAndAStepThatRefusesKeepsTheWizard()
        ' Started before the wizard, so the refusal message below is closed and counted.
        Dim objMessages As Func(Of Integer) = DismissMessages()
        Using objWizard As New frmWizard("")
            objWizard.Show()
            ' The Next button is a private field, reached through Field.
            Dim btnNext As Button = Field(Of Button)(objWizard, "_btnNext")
            btnNext.PerformClick()
            ' The first Next moves from the welcome step to the address step.
            Assert.Equal(frmWizard.clsSteps.cURL, Field(Of String)(objWizard, "m_strCurrentKey"))
            ' An empty address is refused with a message and the wizard stays.
            btnNext.PerformClick()
            Assert.Equal(frmWizard.clsSteps.cURL, Field(Of String)(objWizard, "m_strCurrentKey"))
            ' Exactly one message came from the refused empty address.
            Assert.Equal(1, objMessages())
            Field(Of Button)(objWizard, "_btnPrev").PerformClick()
            Assert.Equal(frmWizard.clsSteps.cWELCOME, Field(Of String)(objWizard, "m_strCurrentKey"))
        End Using
    End Sub

    <Fact>
    Public Sub ConnectionIsParsedBuiltAndTested()
        Dim objConnection As New clsConnectionInfo("Provider=SQLOLEDB;" & m_objStandIn.ConnectionString)
        Assert.Equal(clsConnectionInfo.enumConnectionType.enuSQL, objConnection.ConnectionType)
        Assert.Equal("TORMEVEL", objConnection.Database)
        ' The Provider keyword alone decides the type: OraOLEDB.Oracle gives enuOracle.
        Assert.Equal(clsConnectionInfo.enumConnectionType.enuOracle, New clsConnectionInfo("Provider=OraOLEDB.Oracle;Data Source=ORCL;User Id=k1;Password=x").ConnectionType)
        Dim objDB As New clsDB()
        ' BuildConNet removes the OLE DB Provider keyword, leaving a string that .NET can connect
        ' with.
        Dim strNet As String = objDB.BuildConNet("Provider=SQLOLEDB;" & m_objStandIn.ConnectionString, clsDB.enumDatabaseSources.[GLOBAL])
        Assert.DoesNotContain("Provider", strNet)
        Assert.True(objDB.TestConnection(strNet, clsConnectionInfo.enumConnectionType.enuSQL, True))
        objDB.Dispose()
        ' The same string with a wrong password fails the test.
        Assert.False(New clsDB().TestConnection(strNet.Replace("TormevelSa1", "wrong"), clsConnectionInfo.enumConnectionType.enuSQL, True))
    End Sub

    <Fact>
    Public Sub SupportUserAndProfileSignIn()
        ' Only the right password for admin passes.
        Assert.False(clsUser.IsValidSupportUser(Nothing, "admin", "wrong"))
        Assert.True(clsUser.IsValidSupportUser(Nothing, "admin", "tormevel"))
        mobjCustomerInfo.UserName = "admin"
        mobjCustomerInfo.Password = "tormevel"
        ' LoginToK1 is private and is invoked by reflection on a new ucLogin; it signs in with the
        ' credentials set in mobjCustomerInfo just above.
        Dim objProfile As clsProfile = CType(GetType(ucLogin).GetMethod("LoginToK1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New ucLogin, Nothing), clsProfile)
        Assert.True(objProfile.IsAdministrator)
    End Sub

    <Fact>
    Public Sub UrlStepProxyReachesTheDRMService()
        Using objHost As New ServiceHost(GetType(DRM))
            Dim objDRMWS As K1DRM.DRMWse = Nothing
            ' The proxy is created through its ByRef argument against DRM.asmx on the host's
            ' address.
            ucURL.CreateWebServiceObject(objDRMWS, objHost.Url & "DRM.asmx")
            Dim strConnection As String = ""
            Dim intType As Integer
            ' The connection text and database type come back through the ByRef arguments; the
            ' type must be SQL Server.
            Assert.True(objDRMWS.GetConnectionInfo(strConnection, intType))
            Assert.Equal(CInt(clsDatabaseBase.enumDatabaseType.SQLServer), intType)
        End Using
    End Sub

    <Fact>
    Public Sub OracleConnectionIsTestedAndItsDatabasePrepared()
        ' The Oracle-mode database of the ODP.NET stand-in, on the stand-in's MariaDB.
        Environment.SetEnvironmentVariable("ORACLESTANDIN_SOCKET", IO.Path.Combine(m_objStandIn.DataDirectory, "mariadb.sock"))
        Const cORACLE As String = "Data Source=K1ORA;User Id=K1;Password=K1Oracle1"
        Assert.False(New clsDB().TestConnection(cORACLE.Replace("K1Oracle1", "wrong"), clsConnectionInfo.enumConnectionType.enuOracle, True))
        Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\K1BusinessSolutions\TORMEVEL")
            ' This overwrites GLOBAL with the Oracle connection, and Dispose puts back the user's
            ' value.
            objKey.SetValue("GLOBAL", "Provider=OraOLEDB.Oracle;" & cORACLE)
        End Using
        Dim objStep As New ucConnection
        objStep.InitializeForm()
        ' InitializeForm reads the stored connection, and the type it sets comes from the Oracle
        ' provider.
        Assert.Equal(clsConnectionInfo.enumConnectionType.enuOracle, Field(Of clsConnectionInfo.enumConnectionType)(objStep, "m_eConnectionType"))
        Assert.True(objStep.SetupDatabase(True))
        Dim objDB As New clsDB()
        Assert.True(objDB.TestConnection(cORACLE, clsConnectionInfo.enumConnectionType.enuOracle, True))
        ' Preparing the database leaves the conflicts view listing data_version exactly once.
        Assert.Equal(1, objDB.GetDataTable("SELECT COUNT(*) FROM all_dd_conflicts_vw WHERE table_name = 'data_version'").Rows(0)(0))
        objDB.Dispose()
    End Sub

    <Fact>
    Public Sub DatabaseWithoutItsGlobalRowIsPreparedWhileTheProgressWindowAnimates()
        Dim objDatabase As clsDatabaseBase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, m_objStandIn.ConnectionString)
        ' With the GLOBAL version row gone, the connection step has something to prepare.
        objDatabase.ExecuteSQL("DELETE FROM data_version WHERE version_name = 'GLOBAL'")
        Dim objMessages As Func(Of Integer) = DismissMessages()
        Dim objTicks As Func(Of Integer) = CountStatusTicks()
        Using objWizard As New frmWizard("")
            Dim objStep As New ucConnection With {.MainForm = objWizard}
            objStep.InitializeForm()
            ' CompleteForm runs the preparation, with the progress window shown for it.
            Assert.True(objStep.CompleteForm())
        End Using
        Dim intTicks As Integer = objTicks()
        ' No message box is shown when the preparation succeeds.
        Assert.Equal(0, objMessages())
        ' Preparation writes the GLOBAL row back as V350.
        Assert.Equal("V350", objDatabase.GetDataTableBySQL("SELECT version_value FROM data_version WHERE version_name = 'GLOBAL'").Rows(0)(0))
        ' Five ticks show the progress window's thread stayed free during the preparation.
        Assert.True(intTicks >= 5, intTicks & " ticks")
    End Sub

    <Fact>
    Public Sub ConnectionStepRecordsTheConnectionItTestsAndSaysOnceThatOneFails()
        Dim objStep As New ucConnection
        objStep.InitializeForm()
        ' The stored connection changed after the step opened: temp.ini records the one tested.
        Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\K1BusinessSolutions\TORMEVEL")
            ' The stored connection changes after InitializeForm, and temp.ini must reflect this
            ' newer string with Connect Timeout=20.
            objKey.SetValue("GLOBAL", "Provider=SQLOLEDB;" & m_objStandIn.ConnectionString & ";Connect Timeout=20")
            Assert.True(objStep.SetupDatabase(True))
            Assert.Contains("Connect Timeout=20", IO.File.ReadAllText(IO.Path.Combine(CurDir(), "temp.ini")))
            ' A wrong password stored now makes the next test of the connection fail.
            objKey.SetValue("GLOBAL", "Provider=SQLOLEDB;" & m_objStandIn.ConnectionString.Replace("TormevelSa1", "wrong"))
        End Using
        Dim objMessages As Func(Of Integer) = DismissMessages()
        ' With False, the failure is reported by exactly one message box.
        Assert.False(objStep.SetupDatabase(False))
        Assert.Equal(1, objMessages())
    End Sub

    <Fact>
    Public Sub ConnectionStepFindsTestsAndPreparesTheDatabase()
        Dim objStep As New ucConnection
        objStep.InitializeForm()
        ' The plain SQLOLEDB provider in GLOBAL gives enuSQL.
        Assert.Equal(clsConnectionInfo.enumConnectionType.enuSQL, Field(Of clsConnectionInfo.enumConnectionType)(objStep, "m_eConnectionType"))
        Assert.True(objStep.SetupDatabase(True))
        Dim objDatabase As clsDatabaseBase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, m_objStandIn.ConnectionString)
        ' The conflicts view exists after preparation and includes data_version.
        Assert.Contains("data_version", objDatabase.GetDataTableBySQL("SELECT table_name FROM all_dd_conflicts_vw").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
    End Sub

End Class
