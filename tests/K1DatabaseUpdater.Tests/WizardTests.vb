' **************************************************************************
'	WizardTests : the database updater's wizard and its steps, on the SQL
'	Server stand-in, as a user walks through them (under xvfb-run).
' **************************************************************************
<Collection("Database")>
Public Class WizardTests
    Implements IDisposable

    Private ReadOnly m_objStandIn As StandInFixture
    Private ReadOnly m_strFolder As String = CurDir()

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        ' The stored GLOBAL connection the connection step finds, and the folder of its scripts.
        Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\K1BusinessSolutions\TORMEVEL")
            objKey.SetValue("GLOBAL", "Provider=SQLOLEDB;" & objStandIn.ConnectionString)
        End Using
        ChDir(IO.Path.Combine(objStandIn.Root, "003_K1DatabaseUpdater"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\K1BusinessSolutions\TORMEVEL", False)
        ChDir(m_strFolder)
    End Sub

    Private Shared Function Field(Of T)(ByVal objOwner As Object, ByVal strName As String) As T
        Return CType(objOwner.GetType().GetField(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objOwner), T)
    End Function

    <Fact>
    Public Sub ConnectionStepFindsTestsAndPreparesTheDatabase()
        Dim objStep As New ucConnection
        objStep.InitializeForm()
        Assert.Equal(clsConnectionInfo.enumConnectionType.enuSQL, Field(Of clsConnectionInfo.enumConnectionType)(objStep, "m_eConnectionType"))
        Assert.True(objStep.SetupDatabase(True))
        Dim objDatabase As clsDatabaseBase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, m_objStandIn.ConnectionString)
        Assert.Contains("data_version", objDatabase.GetDataTableBySQL("SELECT table_name FROM all_dd_conflicts_vw").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
    End Sub

End Class
