
' **************************************************************************
'	DataLayerTests : clsDatabaseBase and clsDatabaseSQL against the SQL
'	Server stand-in, with the schema and seed data of 001_TORMEVEL/database.
' **************************************************************************
<Collection("Database")>
Public Class DataLayerTests

    ''' <summary>
    ''' Fixture shared by the classes of the "Database" collection; it is kept for its
    ''' DataDirectory, where the full-text index files and the settings file are written.
    ''' </summary>
    Private ReadOnly m_objStandIn As StandInFixture
    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so each test gets its own database
    ''' object from GetInstance.
    ''' </summary>
    Private ReadOnly m_objDatabase As clsDatabaseBase

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        ' The explicit type and connection string make this instance independent of the
        ' application settings and the connection file, which the last test reaches through the
        ' parameterless overload.
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
    End Sub

    <Fact>
    Public Sub ProcedureHandsBackItsOutputParameter()
        ' The procedure doubles its input into its output parameter, so 21 in must come back as
        ' 42.
        m_objDatabase.ExecuteSQL("CREATE PROCEDURE Test_Double(IN Value INT, OUT Result INT) BEGIN SET Result = Value * 2; END")
        Dim colParams As New clsDBIParameterCollection
        colParams.Add(m_objDatabase.CreateCommandParameter("Value", 21))
        ' The 0 is only a starting value; the test keeps this reference because the result is read
        ' from the parameter object itself after the call.
        Dim objResult As IDbDataParameter = m_objDatabase.CreateCommandParameter("Result", 0)
        objResult.Direction = ParameterDirection.Output
        colParams.Add(objResult)

        ' Nothing is returned: ExecuteProcedure leaves the output value in the parameter objects
        ' of colParams.
        m_objDatabase.ExecuteProcedure("Test_Double", colParams)

        Assert.Equal(42, CInt(objResult.Value))
    End Sub

    <Fact>
    Public Sub SQLAndScalarReadTheSeedData()
        ' Row 1 of SystemVariable is part of the seed data and is named Default.
        Dim dtRows As DataTable = m_objDatabase.GetDataTableBySQL("SELECT Name, Value FROM SystemVariable WHERE ID = 1")
        Assert.Equal("Default", dtRows.Rows(0)("Name"))
        ' The seed data holds exactly one administrator profile; the settings test below counts
        ' the same rows.
        Assert.Equal(1, m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM UserProfile WHERE IsAdministrator = 1"))
        Assert.Equal(1, m_objDatabase.GetDatabaseVersion(Nothing))
    End Sub

    <Fact>
    Public Sub CurrentTransactionRollsBack()
        ' The row is inserted outside the transaction, so it survives the rollback and only the
        ' UPDATE is undone.
        m_objDatabase.ExecuteSQL("INSERT INTO SystemVariable (ID, Name, Value) VALUES (20, 'Kept', 'before')")
        Dim objTransaction As clsTransaction = m_objDatabase.BeginTransaction()
        m_objDatabase.ExecuteSQL("UPDATE SystemVariable SET Value = 'after' WHERE ID = 20", objTransaction)
        ' A read that passes the same transaction sees the value not yet committed.
        Assert.Equal("after", m_objDatabase.GetItem("SystemVariable", 20, objTransaction).Rows(0)("Value"))

        ' False rolls the current transaction back, as the two checks below show.
        m_objDatabase.EndTransaction(False)

        ' Read without a transaction, the row holds its value from before the UPDATE again.
        Assert.Equal("before", m_objDatabase.GetItem("SystemVariable", 20).Rows(0)("Value"))
        ' Ending the transaction also clears the one the database object holds.
        Assert.Null(m_objDatabase.Transaction)
    End Sub

    <Fact>
    Public Sub BlobIsWrittenSizedTransferredAndReadBack()
        ' Two BLOB columns let the transfer copy into a column and a row other than the source.
        m_objDatabase.ExecuteSQL("CREATE TABLE TestDocument (ID INT PRIMARY KEY, Image LONGBLOB NULL, Copy LONGBLOB NULL)")
        ' The BLOB calls below address rows 1 and 2 by ID, so both rows are inserted first with
        ' their BLOB columns NULL.
        m_objDatabase.ExecuteSQL("INSERT INTO TestDocument (ID) VALUES (1), (2)")
        ' An upper bound of 70000 gives 70001 bytes, and the fixed seed 5 gives the same content
        ' on each run.
        Dim arrBytes(70000) As Byte
        Call New Random(5).NextBytes(arrBytes)
        Dim strIn As String = IO.Path.GetTempFileName()
        Dim strOut As String = IO.Path.GetTempFileName()
        IO.File.WriteAllBytes(strIn, arrBytes)

        m_objDatabase.WriteBLOB(Nothing, "TestDocument", "Image", SqlDbType.Image, 0, 1, strIn)
        ' The size read back must be the 70001 bytes written from the file.
        Assert.Equal(arrBytes.Length, m_objDatabase.GetBLOBSize(Nothing, "TestDocument", "Image", 1))
        ' Copies row 1's Image straight into row 2's Copy, with no file in between.
        m_objDatabase.TransferBlob(Nothing, "TestDocument", "Image", 1, "TestDocument", "Copy", 2)
        ' Comparing this file with the original bytes checks write, transfer and read together.
        m_objDatabase.ReadBLOB(Nothing, "TestDocument", "Copy", 2, strOut)

        Assert.Equal(arrBytes, IO.File.ReadAllBytes(strOut))
        IO.File.Delete(strIn)
        IO.File.Delete(strOut)
    End Sub

    <Fact>
    Public Sub GetItemAndGetListGoThroughTheProcedures()
        ' Profile 1 is the seed administrator, loaded through clsProfile rather than by plain SQL.
        Dim objProfile As clsProfile = clsProfile.GetItem(1, m_objDatabase)
        Assert.Equal("Administrator", objProfile.Name)
        ' GetList filters on the value of one column: one profile has IsAdministrator = 1.
        Assert.Equal(1, m_objDatabase.GetList("UserProfile", "IsAdministrator", 1).Rows.Count)
        ' A value that no row holds gives an empty table, not Nothing.
        Assert.Equal(0, m_objDatabase.GetList("UserProfile", "Language", 2).Rows.Count)
        ' An ID with no row also gives an empty table.
        Assert.Equal(0, m_objDatabase.GetItem("UserProfile", 999).Rows.Count)
    End Sub

    <Fact>
    Public Sub LoginTakesOnlyTheRightPassword()
        ' Only the seed administrator's user name with its exact password signs in; the same
        ' password with a capital first letter, or an unknown user name, both give Nothing.
        Assert.Equal("Administrator", clsProfile.Login("admin", "tormevel", m_objDatabase).Name)
        Assert.Null(clsProfile.Login("admin", "Tormevel", m_objDatabase))
        Assert.Null(clsProfile.Login("nobody", "tormevel", m_objDatabase))
    End Sub

    <Fact>
    Public Sub BuiltSQLRunsOnTheDatabase()
        ' Unescaped, the pattern 50%% would match both '50% off' and '500 off'; with the %
        ' escaped, only the first starts with 50%.
        m_objDatabase.ExecuteSQL("INSERT INTO SystemVariable (ID, Name, Value) VALUES (30, 'Sale', '50% off'), (31, 'Other', '500 off')")
        ' Date is a reserved word, which is why the column is quoted through SQLWord below; the
        ' value lies in month 3.
        m_objDatabase.ExecuteSQL("INSERT INTO AuditTrail (ID, Date) VALUES (30, '2026-03-04')")

        ' An escaped % matches only itself; DATEPART and a quoted reserved word run as T-SQL.
        Assert.Equal(1, m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM SystemVariable WHERE " & _
         m_objDatabase.LikeOperatorSQL("Value", "'" & m_objDatabase.EscapeWildcardChars("50%") & "%'")))
        ' DatePartSQL wraps the quoted column in a month extraction, so the scalar is 3.
        Assert.Equal(3, m_objDatabase.ExecuteScalar("SELECT " & m_objDatabase.DatePartSQL(clsDatabaseBase.enumDatePartType.Month, m_objDatabase.SQLWord("Date")) & _
         " FROM AuditTrail WHERE ID = 30"))

        ' Rows 30 and 31 both pass the filter set below; the PAGE selection returns one row of
        ' them while the COUNT selection returns 2.
        Dim objPage As New clsSelectInfo(TableNamed("SystemVariable"), Nothing, Nothing, Nothing, 1, Nothing, Nothing, Nothing, True, clsSelectInfo.enumSelectType.PAGE, Nothing)
        ' WhereString is set after construction on both selections, so they share the same filter.
        objPage.WhereString = "ID >= 30"
        Dim objCount As New clsSelectInfo(TableNamed("SystemVariable"), Nothing, Nothing, Nothing, 1, Nothing, Nothing, Nothing, True, clsSelectInfo.enumSelectType.COUNT, Nothing)
        objCount.WhereString = "ID >= 30"
        Assert.Equal(1, m_objDatabase.GetDataTableBySQL(m_objDatabase.BuildSQL(objPage)).Rows.Count)
        Assert.Equal(2, m_objDatabase.ExecuteScalar(m_objDatabase.BuildSQL(objCount)))
    End Sub

    <Fact>
    Public Sub SearchesAndMaskValuesFilterTheRows()
        ' Box and Folder are created here and registered in the metadata tables below, so clsTable
        ' and clsField can load them by ID.
        m_objDatabase.ExecuteSQL("CREATE TABLE Box (ID INT PRIMARY KEY, Name NVARCHAR(20))")
        m_objDatabase.ExecuteSQL("CREATE TABLE Folder (ID INT PRIMARY KEY, BoxID INT, Title NVARCHAR(20), Document LONGBLOB)")
        ' Red_1 and Red box differ only in the character after Red, which shows whether _ in the
        ' mask is taken literally.
        m_objDatabase.ExecuteSQL("INSERT INTO Box VALUES (1, 'Red_1'), (2, 'Red box'), (3, 'Blue')")
        ' Box 1 holds a Tax and a Rent folder, box 2 a Tax folder and box 3 a Rent folder.
        m_objDatabase.ExecuteSQL("INSERT INTO Folder (ID, BoxID, Title) VALUES (10, 1, 'Tax'), (11, 2, 'Tax'), (12, 3, 'Rent'), (13, 1, 'Rent')")
        ' Table is a reserved word, hence the backquotes; IDs 50 and 51 are the ones clsTable is
        ' given below.
        m_objDatabase.ExecuteSQL("INSERT INTO `Table` (ID, Name) VALUES (50, 'Box'), (51, 'Folder')")
        ' Fields 50 and 51 belong to Box and 52 to 54 to Folder; each clsField below is built from
        ' a table ID and one of these field IDs.
        m_objDatabase.ExecuteSQL("INSERT INTO Field (ID, Name, TableID, DataType) VALUES (50, 'ID', 50, 8), (51, 'Name', 50, 12), (52, 'BoxID', 51, 8), (53, 'Title', 51, 12), (54, 'Document', 51, 7)")
        Dim objBox As New clsTable(50, m_objDatabase, enumTableAccessType.Normal)
        Dim objFolder As New clsTable(51, m_objDatabase, enumTableAccessType.Normal)

        ' Boxes whose name starts with Red_ (the _ taken as itself) and that hold a Tax folder.
        Dim objSearch As New clsAdvancedSearch(Masks(New clsField(50, 51, m_objDatabase), "Red_"), objBox, Nothing, Nothing, False)
        ' The join search, keyed "52", ties Box.ID (field 50) to Folder.BoxID (field 52) and keeps
        ' boxes with a folder titled Tax, so boxes 1 and 2 pass; the Red_ mask then leaves box 1
        ' alone.
        objSearch.SearchJoins.Add("52", New clsAdvancedSearch(Masks(New clsField(51, 53, m_objDatabase), "Tax"), objBox, New clsField(50, 50, m_objDatabase), New clsField(51, 52, m_objDatabase), False))
        ' The search goes to BuildSQL together with the table, and the SQL is run as it comes
        ' back.
        Dim dtBoxes As DataTable = m_objDatabase.GetDataTableBySQL(m_objDatabase.BuildSQL(objBox, Nothing, Nothing, objSearch))
        Assert.Equal(New Object() {1}, dtBoxes.Select().Select(Function(objDR) objDR("ID")).ToArray())

        ' Mask values of a list are matched whole; a data view takes * and % in a value as themselves.
        Dim dtFolders As DataTable = m_objDatabase.GetDataTableList(objFolder, Masks(New clsField(51, 53, m_objDatabase), "Rent"))
        ' Folders 12 and 13 are the two titled Rent.
        Assert.Equal(2, dtFolders.Rows.Count)
        ' The change is made in the DataTable only, to give DataTable.Select a value holding both
        ' % and *.
        dtFolders.Rows(0)("Title") = "50% * off"
        ' The escaped text is followed by an unescaped *, so it reads as a prefix; only the
        ' changed row begins with 50% *.
        Assert.Single(dtFolders.Select("Title LIKE '" & m_objDatabase.DataViewWildcardChars("50% *") & "*'"))

        ' A document field is searched in full text; the engine's limit is reported on the selection.
        Dim objIsys As New ISYS.ISYSAsp
        ' The index lies in the fixture's data directory; each text file is named after a Folder
        ' ID.
        objIsys.IndexDirectory = IO.Path.Combine(m_objStandIn.DataDirectory, "isys")
        ' With one hit allowed, the two files holding invoice (10 and 11, in different case) go
        ' past the limit.
        objIsys.MaxHits = 1
        IO.Directory.CreateDirectory(objIsys.IndexDirectory)
        IO.File.WriteAllText(IO.Path.Combine(objIsys.IndexDirectory, "10.txt"), "Tax invoice")
        IO.File.WriteAllText(IO.Path.Combine(objIsys.IndexDirectory, "11.txt"), "INVOICE total")
        ' File 12 does not hold the search word.
        IO.File.WriteAllText(IO.Path.Combine(objIsys.IndexDirectory, "12.txt"), "rent")
        ' The mask is on Document, field 54, the BLOB column, and the ISYS object is passed so
        ' this field is searched through the index.
        Dim objSelect As New clsSelectInfo(objFolder, Nothing, Masks(New clsField(51, 54, m_objDatabase), "invoice"), Nothing, 0, objIsys, Nothing, Nothing, True, clsSelectInfo.enumSelectType.PAGE, Nothing)
        ' ExecuteScalar gives the first column of the first row, here Folder 10, the one hit
        ' allowed.
        Assert.Equal(10, m_objDatabase.ExecuteScalar(m_objDatabase.BuildSQL(objSelect)))
        ' The selection object records that the hit limit was passed.
        Assert.True(objSelect.ExceededIsysLimit)
    End Sub

    ''' <summary>
    ''' Builds a one-entry mask dictionary, keyed by the field's name, whose first control value
    ''' holds the text to match.
    ''' </summary>
    Private Shared Function Masks(ByVal objField As clsField, ByVal strValue As String) As clsMaskObjDictionary
        Dim objMask As New clsMaskObj(objField, Nothing, clsMaskPageInfo.enumMaskType.Metadata)
        objMask.ControlValue1 = New clsMaskControlValue(strValue)
        Masks = New clsMaskObjDictionary
        ' The key is the name the clsField loaded from the Field table.
        Masks.Add(objField.Name, objMask)
    End Function

    <Fact>
    Public Sub LinksAreInsertedAndDeletedAndTheLastMovementFound()
        m_objDatabase.ExecuteSQL("CREATE TABLE LinkBoxFolder (BoxID INT, FolderID INT)")
        ' Physical item 907 has two movements, M1 and M2, and 908 has one; 909 has none.
        m_objDatabase.ExecuteSQL("INSERT INTO Movement (ID, ExternalID, PhysicalID, MovedDate) VALUES (901, 'M1', 907, '2026-01-02'), (902, 'M2', 907, '2026-03-04'), (903, 'M3', 908, '2026-05-06')")
        Dim objLinks As clsTable = TableNamed("LinkBoxFolder")

        m_objDatabase.InsertLink(objLinks, "BoxID", 1, "FolderID", 10)
        m_objDatabase.InsertLink(objLinks, "BoxID", 1, "FolderID", 11)
        m_objDatabase.InsertLink(objLinks, "BoxID", 2, "FolderID", 12)
        ' Deleting 1-10 leaves 1-11 and 2-12.
        m_objDatabase.DeleteLink(objLinks, "BoxID", 1, "FolderID", 10)
        Assert.Equal("1-11 2-12", LinkText())
        ' With 0 as the folder ID, the row 2-12 is removed, so only 1-11 is left.
        m_objDatabase.DeleteLink(objLinks, "BoxID", 2, "FolderID", 0)
        Assert.Equal("1-11", LinkText())

        ' Of the two movements of 907, M2 is the one returned; for 909 the result is Nothing.
        Assert.Equal("M2", m_objDatabase.GetPreviousMovement(TableNamed("Movement"), 907).ExternalID)
        Assert.Null(m_objDatabase.GetPreviousMovement(TableNamed("Movement"), 909))
    End Sub

    ''' <summary>
    ''' Lists the link rows as BoxID-FolderID pairs, sorted and joined by spaces, such as "1-11
    ''' 2-12".
    ''' </summary>
    Private Function LinkText() As String
        Return String.Join(" ", m_objDatabase.GetDataTableBySQL("SELECT BoxID, FolderID FROM LinkBoxFolder ORDER BY BoxID, FolderID").Select().Select(Function(objDR) objDR(0) & "-" & objDR(1)))
    End Function

    ''' <summary>
    ''' Makes a clsTable from a one-row DataTable instead of the metadata tables; every table built
    ''' here has ID 1 and differs only by name.
    ''' </summary>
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
        ' The settings hold the fixture's connection string behind a Provider entry, and the
        ' connection type SQLServer.
        IO.File.WriteAllText(strConfig, "<configuration><appSettings>" & _
         "<add key=""" & clsSystemSettings.cCONNECTIONSTRING & """ value=""Provider=SQLOLEDB;" & m_objStandIn.ConnectionString & """ />" & _
         "<add key=""" & clsSystemSettings.cCONNECTIONTYPE & """ value=""SQLServer"" /></appSettings></configuration>")
        ' A domain's configuration file is fixed when the domain is created, so the settings are
        ' read in a new domain rather than in this one.
        Dim objSetup As New AppDomainSetup
        objSetup.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory
        objSetup.ConfigurationFile = strConfig
        Dim objDomain As AppDomain = AppDomain.CreateDomain("Settings", Nothing, objSetup)
        ' The connection file lies in gSysDir; it is deleted in Finally so it cannot reach later
        ' tests.
        Dim strFile As String = gSysDir & clsSystemFiles.cstrCONNECTION_FILE
        Try
            ' The probe is a MarshalByRefObject created in the new domain, so CountProfiles runs
            ' there and reads that domain's settings.
            Dim objProbe As GetInstanceProbe = CType(objDomain.CreateInstanceAndUnwrap(GetType(GetInstanceProbe).Assembly.FullName, GetType(GetInstanceProbe).FullName), GetInstanceProbe)
            ' No connection file exists yet, so the connection comes from the settings.
            Assert.Equal("1 profiles from the settings", objProbe.CountProfiles())

            ' Once the encrypted connection file exists, the same probe's second call reports it
            ' as the source, so the file is looked for again on that call.
            IO.File.WriteAllText(strFile, New clsEncryption().EncryptBase64(m_objStandIn.ConnectionString))
            Assert.Equal("1 profiles from the connection file", objProbe.CountProfiles())
        Finally
            ' The domain is unloaded before the file is deleted.
            AppDomain.Unload(objDomain)
            IO.File.Delete(strFile)
        End Try
    End Sub

End Class

''' <summary>Connects through clsDatabaseBase.GetInstance() in the domain it is created in.</summary>
Public Class GetInstanceProbe
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Runs in the domain the probe was created in and reports the administrator count, naming the
    ''' source by ConnectionFileExists.
    ''' </summary>
    Public Function CountProfiles() As String
        Dim objDatabase As clsDatabaseBase = clsDatabaseBase.GetInstance()
        Return objDatabase.ExecuteScalar("SELECT COUNT(*) FROM UserProfile WHERE IsAdministrator = 1").ToString & " profiles from the " & If(objDatabase.ConnectionFileExists, "connection file", "settings")
    End Function

End Class
