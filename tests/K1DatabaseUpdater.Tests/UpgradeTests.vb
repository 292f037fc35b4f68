' **************************************************************************
'	UpgradeTests : the updater's upgrade of an old TORMEVEL database on the
'	SQL Server stand-in, as the wizard and the silent command line run it.
' **************************************************************************
<Collection("Database")>
Public Class UpgradeTests

    Private ReadOnly m_objStandIn As StandInFixture
    Private ReadOnly m_objDatabase As clsDatabaseBase

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        ' Assigning it to the global gobjDatabase lets code under test that reads the global reach
        ' the same database.
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        gobjDatabase = m_objDatabase
        ' Relative file paths then resolve against the updater's folder under the fixture root.
        ChDir(IO.Path.Combine(objStandIn.Root, "003_K1DatabaseUpdater"))
    End Sub

    ''' <summary>
    ''' The database back at version 1, as an old installation left it: what the versions add is
    ''' gone, and it holds the archive of files and the groups the versions migrate.
    ''' </summary>
    Private Sub MakeVersion1Database(ByVal strArchivedFile As String)
        ' The statements run in order. Version rows above 1 go, then everything the versions add
        ' is dropped. Table 20 is removed from the Field and `Table` metadata before KARCHIVE is
        ' created again and registered as ID 20 with three fields. KGROUP gets one row with BOXID
        ' and DATACONTROL left null. The view lists every table of the current database as a
        ' conflict. The backquotes are MariaDB's quoting for the reserved word Table.
        For Each strSQL As String In {"DELETE FROM DatabaseVersion WHERE Version > 1", "DROP PROCEDURE IF EXISTS SP_INSERT_ITEM4",
         "ALTER TABLE MetadataProfile DROP COLUMN IF EXISTS Quantity",
         "DROP TABLE IF EXISTS ELearningCourse, ELearningCourseVersion, OLD_ELearningCourseVersion, EDOC, FormType, KTASK, KGROUP, KARCHIVE",
         "DELETE FROM Field WHERE TableID = 20", "DELETE FROM `Table` WHERE ID = 20",
         "CREATE TABLE KARCHIVE (ID INT AUTO_INCREMENT PRIMARY KEY, NAME NVARCHAR(100) NULL, FILENAME NVARCHAR(255) NULL)",
         "INSERT INTO `Table` (ID, Name, UniqueIdentifier) VALUES (20, 'KARCHIVE', 'TBL20')",
         "INSERT INTO Field (Name, TableID, DataType, Length, SortOrder) VALUES ('ID', 20, 8, 4, 1), ('NAME', 20, 12, 100, 2), ('FILENAME', 20, 12, 255, 3)",
         "CREATE TABLE KGROUP (ID INT AUTO_INCREMENT PRIMARY KEY, NAME NVARCHAR(100) NULL, BOXID INT NULL, DATACONTROL INT NULL)",
         "INSERT INTO KGROUP (NAME) VALUES ('Intake')",
         "CREATE OR REPLACE VIEW all_dd_conflicts_vw AS SELECT TABLE_NAME AS table_name, 'an existing table' AS conflict_type FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE()"}
            m_objDatabase.ExecuteSQL(strSQL)
        Next
        ' The file name travels as a parameter named through ParameterName, so a test can pass
        ' Nothing for an archived file without a name.
        m_objDatabase.ExecuteByValues("INSERT INTO KARCHIVE (NAME, FILENAME) VALUES ('Lease 2019', " & m_objDatabase.ParameterName("p0") & ")", New Object() {strArchivedFile}, Nothing)
    End Sub

    ''' <summary>The updater's connection to the stand-in's database, as the login step hands it on.</summary>
    Private Function ConnectedDB() As clsDB_SQLServer
        ' The server is written as host comma port, the SqlClient form for a port other than the
        ' default.
        Dim objDB As New clsDB_SQLServer With {.Server = "127.0.0.1," & m_objStandIn.Port, .Name = "TORMEVEL", .Username = "sa", .Password = "TormevelSa1", .DBType = DBTypeEnum.MSSQLServer}
        objDB.Connect()
        Return objDB
    End Function

    Private Function Upgrade(ByRef strMessage As String) As Boolean
        Dim objDB As clsDB_SQLServer = ConnectedDB()
        ' It uses the default profile of the connected database, and passes True as the third
        ' argument: in the conflict test a run with False asks a question, while a run with True
        ' goes through.
        Return clsUpdateInfo.UpdateDatabase(objDB, clsProfile.GetDefault(objDB.K1DB), True, strMessage)
    End Function

    Private Function Scalar(ByVal strSQL As String) As Object
        ' Returns the first column of the first row; a query that returns no rows throws here.
        Return m_objDatabase.GetDataTableBySQL(strSQL).Rows(0)(0)
    End Function

    <Fact>
    Public Sub Version1DatabaseReachesTheCurrentVersionWithEachVersionsChange()
        MakeVersion1Database("lease2019.pdf")
        ' Through the wizard (silent: no questions), its progress window animating meanwhile.
        Dim objDB As clsDB_SQLServer = ConnectedDB()
        ' Counting starts before the wizard opens and is read after it closes, so only ticks while
        ' frmStatus is open are counted.
        Dim objTicks As Func(Of Integer) = WizardTests.CountStatusTicks()
        Using objWizard As New frmWizard(True) With {.DB = objDB, .Profile = clsProfile.GetDefault(objDB.K1DB)}
            Assert.True(objWizard.UpdateDatabase(), objWizard.UpdateMessage)
        End Using
        Dim intTicks As Integer = objTicks()
        ' At 20 ms a tick, five ticks need about 100 ms with the progress window open and its
        ' thread free.
        Assert.True(intTicks >= 5, intTicks & " ticks")
        Assert.Equal(clsUpdateInfo.cCURRENT_DB_VERSION, CInt(Scalar("SELECT MAX(Version) FROM DatabaseVersion")))
        ' CALL is MariaDB's syntax for running the procedure that one version adds; it should
        ' create a person and a user profile.
        m_objDatabase.ExecuteSQL("CALL SP_INSERT_ITEM4('Clerk Two', 'clerk2', 'pw')")
        Assert.Equal("Clerk Two", Scalar("SELECT p.Name FROM UserProfile u JOIN Person p ON p.ID = u.PersonID WHERE u.UserName = 'clerk2'"))
        ' Profile 1 gets the value 1 in the Quantity column that a version adds back.
        Assert.Equal(1, CInt(Scalar("SELECT Quantity FROM MetadataProfile WHERE ID = 1")))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM ELearningCourse")) + CInt(Scalar("SELECT COUNT(*) FROM ELearningCourseVersion")))
        ' Each archived row must now point at an EDOC row that carries its file name.
        Assert.Equal("lease2019.pdf", Scalar("SELECT e.FILENAME FROM KARCHIVE k JOIN EDOC e ON e.ID = k.EDOCID"))
        Assert.Equal("Decision Log", Scalar("SELECT Name FROM FormType"))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM KTASK")))
        ' KGROUP's null columns become 3 and 1, and LEARNERCONFIRMATION is added as 0; the + 0
        ' turns it into a number inside CONCAT.
        Assert.Equal("3 1 0", CStr(Scalar("SELECT CONCAT(BOXID, ' ', DATACONTROL, ' ', LEARNERCONFIRMATION + 0) FROM KGROUP")))
    End Sub

    <Fact>
    Public Sub ProgressBarKeepsMovingAfterTheUserInterfaceNoticeIsAnswered()
        MakeVersion1Database("lease2019.pdf")
        Dim objDB As clsDB_SQLServer = ConnectedDB()
        ' Another session holds a table version 3 changes, so the update waits there a while after the notice.
        Dim objLock As New SqlClient.SqlConnection(m_objStandIn.ConnectionString & ";Pooling=false")
        objLock.Open()
        Call New SqlClient.SqlCommand("LOCK TABLES MetadataProfile READ", objLock).ExecuteNonQuery()
        ' The notice answered (or after 30 s), the bar's places seen on the window's thread for 1.5 s, then the table freed.
        Dim colPlaces As New List(Of Integer)
        ' Starting 30 s ahead, positions are recorded only once a notice has been closed or 30 s
        ' have passed.
        Dim dtAnswered As Date = Date.Now.AddSeconds(30)
        ' This timer ticks on the window thread, so it can close the notice and read the bar only
        ' while that thread is pumping messages during UpdateDatabase.
        Dim objTimer As New Timer With {.Interval = 50}
        AddHandler objTimer.Tick, Sub()
                                      For Each objForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                          If objForm.GetType().Name = "MessageBoxForm" Then
                                              objForm.Close()
                                              dtAnswered = Date.Now
                                          ElseIf objForm.GetType().Name = "frmStatus" AndAlso Date.Now > dtAnswered Then
                                              Dim objBar As Object = objForm.Controls("apbProgress")
                                              ' Every 50 ms after the answer, the bar's private
                                              ' currentActiveItem is read by reflection.
                                              colPlaces.Add(CInt(objBar.GetType().GetField("currentActiveItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objBar)))
                                          End If
                                      Next
                                      ' 1.5 s after the answer, closing the locking connection
                                      ' frees the table, and the update can go on.
                                      If Date.Now > dtAnswered.AddSeconds(1.5) AndAlso objLock.State = ConnectionState.Open Then objLock.Close()
                                  End Sub
        objTimer.Start()
        Using objWizard As New frmWizard(False) With {.DB = objDB, .Profile = clsProfile.GetDefault(objDB.K1DB)}
            Assert.True(objWizard.UpdateDatabase(), objWizard.UpdateMessage)
        End Using
        objTimer.Stop()
        ' At least three different positions show the bar kept moving while the update waited on
        ' the lock; the positions themselves are shown if it fails.
        Assert.True(colPlaces.Distinct().Count() >= 3, String.Join(",", colPlaces))
        Assert.Equal(clsUpdateInfo.cCURRENT_DB_VERSION, CInt(Scalar("SELECT MAX(Version) FROM DatabaseVersion")))
    End Sub

    <Fact>
    Public Sub TableInTheWayOfAVersionIsKeptUnderItsOldName()
        MakeVersion1Database("lease2019.pdf")
        ' A table with the name a version creates already exists, holding one row.
        m_objDatabase.ExecuteSQL("CREATE TABLE ELearningCourseVersion (ID INT PRIMARY KEY, Note NVARCHAR(20))")
        m_objDatabase.ExecuteSQL("INSERT INTO ELearningCourseVersion VALUES (1, 'kept')")
        Dim strMessage As String = ""
        Assert.True(Upgrade(strMessage), strMessage)
        ' The table in the way survives under the OLD_ prefix with its row.
        Assert.Equal("kept", Scalar("SELECT Note FROM OLD_ELearningCourseVersion"))
        ' The query succeeds only if the new table has a CourseID column, and none of its rows may
        ' have one set.
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM ELearningCourseVersion WHERE CourseID IS NOT NULL")))

        ' A renaming that fails says why, and leaves the tables' constraints checked again.
        Dim objDB As clsDB_SQLServer = ConnectedDB()
        SqlClient.SqlConnection.ClearAllPools()
        Dim strFailed As String = Nothing
        ' The failure text comes back through the second argument, so Nothing means success.
        objDB.RenameTable("NoSuchTable", strFailed)
        Assert.NotNull(strFailed)
        ' A value of 1 means foreign key checks are back on after the failed renaming.
        Assert.Equal(1, CInt(objDB.K1DB.GetDataTableBySQL("SELECT @@FOREIGN_KEY_CHECKS").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub ConflictAnsweredNoThenTriedAgainUpdatesInATransactionOfItsOwn()
        MakeVersion1Database("lease2019.pdf")
        ' This time the table in the way is empty.
        m_objDatabase.ExecuteSQL("CREATE TABLE ELearningCourseVersion (ID INT PRIMARY KEY, Note NVARCHAR(20))")
        Dim objDB As clsDB_SQLServer = ConnectedDB()
        ' The question closed without a Yes is a No: the update stops and is rolled back.
        Dim objMessages As Func(Of Integer) = WizardTests.DismissMessages()
        Dim strMessage As String = ""
        ' With False as the third argument, the conflict question is asked.
        Assert.False(clsUpdateInfo.UpdateDatabase(objDB, clsProfile.GetDefault(objDB.K1DB), False, strMessage))
        Assert.Contains("cancelled at version 5", strMessage)
        ' Exactly one question was shown, and the version stays at 1 because the work was rolled
        ' back.
        Assert.Equal(1, objMessages())
        Assert.Equal(1, CInt(Scalar("SELECT MAX(Version) FROM DatabaseVersion")))
        ' The same connection then runs the update with True and reaches the current version.
        Assert.True(clsUpdateInfo.UpdateDatabase(objDB, clsProfile.GetDefault(objDB.K1DB), True, strMessage), strMessage)
        Assert.Equal(clsUpdateInfo.cCURRENT_DB_VERSION, CInt(Scalar("SELECT MAX(Version) FROM DatabaseVersion")))
    End Sub

    <Fact>
    Public Sub FailingVersionLeavesNeitherItsWorkNorItsVersion()
        ' An archived file without a name stops the version 6 migration half way.
        MakeVersion1Database(Nothing)
        Dim strMessage As String = ""
        ' The KARCHIVE row with a null file name makes the upgrade fail.
        Assert.False(Upgrade(strMessage))
        Assert.Contains("not updated", strMessage)
        ' MariaDB commits at each change of a table, so the versions before stay done.
        Assert.Equal(5, CInt(Scalar("SELECT MAX(Version) FROM DatabaseVersion")))
        ' No EDOC rows remain, so the half-done version 6 work is gone.
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM EDOC")))
    End Sub

    <Fact>
    Public Sub SilentCommandLineUpgradesWithoutTheWizard()
        MakeVersion1Database("lease2019.pdf")
        ' As a database the connection step never prepared: the silent path makes its conflicts view itself.
        m_objDatabase.ExecuteSQL("DROP VIEW all_dd_conflicts_vw")
        ' The updater reads the key from this registry value, and Encrypt below uses the same key
        ' text, so USER and PASSWD can be decrypted.
        Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\K1BusinessSolutions\TORMEVEL")
            objKey.SetValue("DRMKey", "drm-key")
        End Using
        Dim strOutput As String = IO.Path.Combine(IO.Path.GetTempPath(), "k1update-" & m_objStandIn.Port)
        IO.Directory.CreateDirectory(strOutput)
        Dim strExe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "K1DatabaseUpdater.exe")
        ' The arguments are name=value pairs; the user and password go in encrypted.
        Dim objInfo As New ProcessStartInfo("mono", """" & strExe & """ DB_DRIVE=MSSQLSERVER DB_SERVER=127.0.0.1," & m_objStandIn.Port & " USE_INTEGSEC=False USER=" & Encrypt("sa") & _
         " PASSWD=" & Encrypt("TormevelSa1") & " DATABASE=TORMEVEL OUTPUTDIRECTORY=" & strOutput) With {.UseShellExecute = False, .WorkingDirectory = CurDir(), .RedirectStandardError = True}
        ' No display: a window could not open.
        objInfo.EnvironmentVariables.Remove("DISPLAY")
        Using objProcess As Process = Process.Start(objInfo)
            ' Standard error is read to the end before waiting; otherwise a full pipe buffer could
            ' keep the process from exiting.
            Dim strErrors As String = objProcess.StandardError.ReadToEnd()
            ' The process has at most 120 s to finish.
            Assert.True(objProcess.WaitForExit(120000))
            ' If there is no result file, the captured error output becomes the assertion message.
            Assert.True(IO.File.Exists(IO.Path.Combine(strOutput, "DBUpdateResult.xml")), strErrors)
        End Using
        Assert.Contains("Updated=""True""", IO.File.ReadAllText(IO.Path.Combine(strOutput, "DBUpdateResult.xml")))
        Assert.Equal(clsUpdateInfo.cCURRENT_DB_VERSION, CInt(Scalar("SELECT MAX(Version) FROM DatabaseVersion")))
    End Sub

    <Fact>
    Public Sub OracleDatabaseIsUpgradedThroughItsOwnConnection()
        ' A version 6 database on the Oracle-mode database of the ODP.NET stand-in.
        Environment.SetEnvironmentVariable("ORACLESTANDIN_SOCKET", IO.Path.Combine(m_objStandIn.DataDirectory, "mariadb.sock"))
        Dim objOld As New clsDB()
        Assert.True(objOld.TestConnection("Data Source=K1ORA;User Id=K1;Password=K1Oracle1", clsConnectionInfo.enumConnectionType.enuOracle, True))
        ' Deleting versions above 1 and inserting 6 leaves MAX(Version) at 6. KGROUP gets an
        ' explicit ID because its NUMBER key has no auto-increment.
        For Each strSQL As String In {"DELETE FROM DatabaseVersion WHERE Version > 1", "INSERT INTO DatabaseVersion (Version) VALUES (6)", "DROP TABLE IF EXISTS KTASK, KGROUP",
         "CREATE TABLE KGROUP (ID NUMBER(10) PRIMARY KEY, NAME VARCHAR2(100) NULL, BOXID NUMBER(10) NULL, DATACONTROL NUMBER(10) NULL)", "INSERT INTO KGROUP (ID, NAME) VALUES (1, 'Intake')",
         "CREATE OR REPLACE VIEW all_dd_conflicts_vw AS SELECT TABLE_NAME AS table_name, 'an existing table' AS conflict_type FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE()"}
            objOld.ExecuteSQL(strSQL)
        Next
        objOld.Dispose()

        Dim objDB As New clsDB_Oracle With {.Name = "K1ORA", .Username = "K1", .Password = "K1Oracle1", .DBType = DBTypeEnum.Oracle}
        objDB.Connect()
        Dim strMessage As String = ""
        ' Nothing is passed as the profile for the Oracle database.
        Assert.True(clsUpdateInfo.UpdateDatabase(objDB, Nothing, True, strMessage), strMessage)
        ' A fresh connection reads the upgraded database.
        Dim objNew As New clsDB()
        objNew.TestConnection("Data Source=K1ORA;User Id=K1;Password=K1Oracle1", clsConnectionInfo.enumConnectionType.enuOracle, True)
        Assert.Equal(clsUpdateInfo.cCURRENT_DB_VERSION, CInt(objNew.GetDataTable("SELECT MAX(Version) FROM DatabaseVersion").Rows(0)(0)))
        ' || is string concatenation in Oracle mode.
        Assert.Equal("3 1 0", CStr(objNew.GetDataTable("SELECT BOXID || ' ' || DATACONTROL || ' ' || LEARNERCONFIRMATION FROM KGROUP").Rows(0)(0)))
        Assert.Equal(0, CInt(objNew.GetDataTable("SELECT COUNT(*) FROM KTASK").Rows(0)(0)))
        objNew.Dispose()
    End Sub

    ''' <summary>The text as the DRM program hands it over, encrypted with its key (the format of DRMLibrary's stand-in).</summary>
    Private Shared Function Encrypt(ByVal strText As String) As String
        ' The AES key is the 32-byte SHA-256 hash of the key text, which makes it AES-256.
        ' Aes.Create defaults to CBC mode with PKCS7 padding and a random IV.
        Using objAes As Security.Cryptography.Aes = Security.Cryptography.Aes.Create(), objHash As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
            objAes.Key = objHash.ComputeHash(Text.Encoding.UTF8.GetBytes("drm-key"))
            Dim arrText() As Byte = Text.Encoding.UTF8.GetBytes(strText)
            ' The 16-byte IV comes before the ciphertext. For example, "sa" pads to one 16-byte
            ' block, giving 32 bytes, which Base64 writes as 44 characters.
            Return Convert.ToBase64String(objAes.IV.Concat(objAes.CreateEncryptor().TransformFinalBlock(arrText, 0, arrText.Length)).ToArray())
        End Using
    End Function

End Class
