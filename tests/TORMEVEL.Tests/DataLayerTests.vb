
' **************************************************************************
'	DataLayerTests : clsDatabaseBase and clsDatabaseSQL against the SQL
'	Server stand-in, with the schema and seed data of 001_TORMEVEL/database.
' **************************************************************************
<Collection("Database")>
Public Class DataLayerTests

    Private ReadOnly m_objStandIn As StandInFixture
    Private ReadOnly m_objDatabase As clsDatabaseBase

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
    End Sub

    <Fact>
    Public Sub ProcedureHandsBackItsOutputParameter()
        m_objDatabase.ExecuteSQL("CREATE PROCEDURE Test_Double(IN Value INT, OUT Result INT) BEGIN SET Result = Value * 2; END")
        Dim colParams As New clsDBIParameterCollection
        colParams.Add(m_objDatabase.CreateCommandParameter("Value", 21))
        Dim objResult As IDbDataParameter = m_objDatabase.CreateCommandParameter("Result", 0)
        objResult.Direction = ParameterDirection.Output
        colParams.Add(objResult)

        m_objDatabase.ExecuteProcedure("Test_Double", colParams)

        Assert.Equal(42, CInt(objResult.Value))
    End Sub

    <Fact>
    Public Sub SQLAndScalarReadTheSeedData()
        Dim dtRows As DataTable = m_objDatabase.GetDataTableBySQL("SELECT Name, Value FROM SystemVariable WHERE ID = 1")
        Assert.Equal("Default", dtRows.Rows(0)("Name"))
        Assert.Equal(1, m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM UserProfile WHERE IsAdministrator = 1"))
        Assert.Equal(1, m_objDatabase.GetDatabaseVersion(Nothing))
    End Sub

    <Fact>
    Public Sub CurrentTransactionRollsBack()
        m_objDatabase.ExecuteSQL("INSERT INTO SystemVariable (ID, Name, Value) VALUES (20, 'Kept', 'before')")
        Dim objTransaction As clsTransaction = m_objDatabase.BeginTransaction()
        m_objDatabase.ExecuteSQL("UPDATE SystemVariable SET Value = 'after' WHERE ID = 20", objTransaction)
        Assert.Equal("after", m_objDatabase.GetItem("SystemVariable", 20, objTransaction).Rows(0)("Value"))

        m_objDatabase.EndTransaction(False)

        Assert.Equal("before", m_objDatabase.GetItem("SystemVariable", 20).Rows(0)("Value"))
        Assert.Null(m_objDatabase.Transaction)
    End Sub

    <Fact>
    Public Sub BlobIsWrittenSizedTransferredAndReadBack()
        m_objDatabase.ExecuteSQL("CREATE TABLE TestDocument (ID INT PRIMARY KEY, Image LONGBLOB NULL, Copy LONGBLOB NULL)")
        m_objDatabase.ExecuteSQL("INSERT INTO TestDocument (ID) VALUES (1), (2)")
        Dim arrBytes(70000) As Byte
        Call New Random(5).NextBytes(arrBytes)
        Dim strIn As String = IO.Path.GetTempFileName()
        Dim strOut As String = IO.Path.GetTempFileName()
        IO.File.WriteAllBytes(strIn, arrBytes)

        m_objDatabase.WriteBLOB(Nothing, "TestDocument", "Image", SqlDbType.Image, 0, 1, strIn)
        Assert.Equal(arrBytes.Length, m_objDatabase.GetBLOBSize(Nothing, "TestDocument", "Image", 1))
        m_objDatabase.TransferBlob(Nothing, "TestDocument", "Image", 1, "TestDocument", "Copy", 2)
        m_objDatabase.ReadBLOB(Nothing, "TestDocument", "Copy", 2, strOut)

        Assert.Equal(arrBytes, IO.File.ReadAllBytes(strOut))
        IO.File.Delete(strIn)
        IO.File.Delete(strOut)
    End Sub

    <Fact>
    Public Sub GetItemAndGetListGoThroughTheProcedures()
        Dim objProfile As clsProfile = clsProfile.GetItem(1, m_objDatabase)
        Assert.Equal("Administrator", objProfile.Name)
        Assert.Equal(1, m_objDatabase.GetList("UserProfile", "IsAdministrator", 1).Rows.Count)
        Assert.Equal(0, m_objDatabase.GetList("UserProfile", "Language", 2).Rows.Count)
        Assert.Equal(0, m_objDatabase.GetItem("UserProfile", 999).Rows.Count)
    End Sub

    <Fact>
    Public Sub LoginTakesOnlyTheRightPassword()
        Assert.Equal("Administrator", clsProfile.Login("admin", "tormevel", m_objDatabase).Name)
        Assert.Null(clsProfile.Login("admin", "Tormevel", m_objDatabase))
        Assert.Null(clsProfile.Login("nobody", "tormevel", m_objDatabase))
    End Sub

    <Fact>
    Public Sub BuiltSQLRunsOnTheDatabase()
        m_objDatabase.ExecuteSQL("INSERT INTO SystemVariable (ID, Name, Value) VALUES (30, 'Sale', '50% off'), (31, 'Other', '500 off')")
        m_objDatabase.ExecuteSQL("INSERT INTO AuditTrail (ID, Date) VALUES (30, '2026-03-04')")

        ' An escaped % matches only itself; DATEPART and a quoted reserved word run as T-SQL.
        Assert.Equal(1, m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM SystemVariable WHERE " & _
         m_objDatabase.LikeOperatorSQL("Value", "'" & m_objDatabase.EscapeWildcardChars("50%") & "%'")))
        Assert.Equal(3, m_objDatabase.ExecuteScalar("SELECT " & m_objDatabase.DatePartSQL(clsDatabaseBase.enumDatePartType.Month, m_objDatabase.SQLWord("Date")) & _
         " FROM AuditTrail WHERE ID = 30"))

        Dim objPage As New clsSelectInfo(TableNamed("SystemVariable"), Nothing, Nothing, Nothing, 1, Nothing, Nothing, Nothing, True, clsSelectInfo.enumSelectType.PAGE, Nothing)
        objPage.WhereString = "ID >= 30"
        Dim objCount As New clsSelectInfo(TableNamed("SystemVariable"), Nothing, Nothing, Nothing, 1, Nothing, Nothing, Nothing, True, clsSelectInfo.enumSelectType.COUNT, Nothing)
        objCount.WhereString = "ID >= 30"
        Assert.Equal(1, m_objDatabase.GetDataTableBySQL(m_objDatabase.BuildSQL(objPage)).Rows.Count)
        Assert.Equal(2, m_objDatabase.ExecuteScalar(m_objDatabase.BuildSQL(objCount)))
    End Sub

    Private Shared Function TableNamed(ByVal strName As String) As clsTable
        Dim dtRows As New DataTable
        dtRows.Columns.Add("ID", GetType(Integer))
        dtRows.Columns.Add("Name")
        Return CType(ObjectDBCommands.CreateFromRow(GetType(clsTable), dtRows.Rows.Add(1, strName), Nothing), clsTable)
    End Function

    <Fact>
    Public Sub GetInstanceTakesTheSettingsThenTheConnectionFile()
        ' The settings are read in an application domain whose configuration file the test writes.
        Dim strConfig As String = IO.Path.Combine(m_objStandIn.DataDirectory, "settings.config")
        IO.File.WriteAllText(strConfig, "<configuration><appSettings>" & _
         "<add key=""" & clsSystemSettings.cCONNECTIONSTRING & """ value=""Provider=SQLOLEDB;" & m_objStandIn.ConnectionString & """ />" & _
         "<add key=""" & clsSystemSettings.cCONNECTIONTYPE & """ value=""SQLServer"" /></appSettings></configuration>")
        Dim objSetup As New AppDomainSetup
        objSetup.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory
        objSetup.ConfigurationFile = strConfig
        Dim objDomain As AppDomain = AppDomain.CreateDomain("Settings", Nothing, objSetup)
        Dim strFile As String = gSysDir & clsSystemFiles.cstrCONNECTION_FILE
        Try
            Dim objProbe As GetInstanceProbe = CType(objDomain.CreateInstanceAndUnwrap(GetType(GetInstanceProbe).Assembly.FullName, GetType(GetInstanceProbe).FullName), GetInstanceProbe)
            Assert.Equal("1 profiles from the settings", objProbe.CountProfiles())

            IO.File.WriteAllText(strFile, New clsEncryption().EncryptBase64(m_objStandIn.ConnectionString))
            Assert.Equal("1 profiles from the connection file", objProbe.CountProfiles())
        Finally
            AppDomain.Unload(objDomain)
            IO.File.Delete(strFile)
        End Try
    End Sub

End Class

''' <summary>Connects through clsDatabaseBase.GetInstance() in the domain it is created in.</summary>
Public Class GetInstanceProbe
    Inherits MarshalByRefObject

    Public Function CountProfiles() As String
        Dim objDatabase As clsDatabaseBase = clsDatabaseBase.GetInstance()
        Return objDatabase.ExecuteScalar("SELECT COUNT(*) FROM UserProfile WHERE IsAdministrator = 1").ToString & " profiles from the " & If(objDatabase.ConnectionFileExists, "connection file", "settings")
    End Function

End Class
