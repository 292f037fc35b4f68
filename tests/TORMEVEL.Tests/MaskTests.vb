
' **************************************************************************
'	MaskTests : the record mask (frmMask) saving, numbering, refusing and
'	locking records of the seeded Person table of the stand-in database.
' **************************************************************************
<Collection("Database")>
Public Class MaskTests

    ''' <summary>
    ''' Connection used for the seed rows, the checks and, through gobjDatabase, by the pages.
    ''' </summary>
    Private ReadOnly m_objDatabase As clsDatabaseBase

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objDatabase = clsDatabaseBase.GetInstance(clsDatabaseBase.enumDatabaseType.SQLServer, objStandIn.ConnectionString)
        gobjDatabase = m_objDatabase
    End Sub

    ''' <summary>
    ''' Reads with a parameter, so names with quotes need no escaping; returns Nothing when no
    ''' person has the name and the first row when several do.
    ''' </summary>
    Private Function Person(ByVal strName As String) As DataRow
        Dim dtRows As DataTable = m_objDatabase.GetDataTableByValues("SELECT * FROM Person WHERE Name = @p0", New Object() {strName})
        Return If(dtRows.Rows.Count = 0, Nothing, dtRows.Rows(0))
    End Function

    ''' <summary>
    ''' The row with the highest ID is the newest; Rows(0) throws if AuditTrail is empty.
    ''' </summary>
    Private Function LastAudit() As DataRow
        Return m_objDatabase.GetDataTableBySQL("SELECT * FROM AuditTrail ORDER BY ID DESC").Rows(0)
    End Function

    <Fact>
    Public Sub RecordIsAddedModifiedAndDeletedWithItsAuditRows()
        Dim objAdmin As clsProfile = clsProfile.Login("admin", "tormevel", m_objDatabase)
        Try
            ' The date is given day first (24/12/1990), and TaxNumber is left empty on the Add.
            Assert.True(Save(OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Add, 0, "Name", "Mask Added", "BirthDate", "24/12/1990", "Extension", "7", "IsActive", "True", "TaxNumber", "")))
            Dim objDR As DataRow = Person("Mask Added")
            Assert.Equal(New Date(1990, 12, 24), CDate(objDR("BirthDate")))
            Assert.Equal(7, CInt(objDR("Extension")))
            ' The Add's audit row carries MethodID 3, the Modify's 4 and the Delete's 5.
            Assert.Equal(3, CInt(LastAudit()("MethodID")))
            Dim intID As Integer = CInt(objDR("ID"))

            ' The value given to the field is already encrypted, and the stored column decrypts
            ' back to TX-1.
            Dim strCipher As String = New clsEncryption().EncryptBase64("TX-1")
            Assert.True(Save(OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Modify, intID, "Name", "Mask Modified", "Extension", "", "TaxNumber", strCipher)))
            objDR = Person("Mask Modified")
            Assert.Equal(intID, CInt(objDR("ID")))
            Assert.True(IsDBNull(objDR("Extension")))
            Assert.Equal("TX-1", New clsEncryption().DecryptBase64(CStr(objDR("TaxNumber"))))
            Assert.Equal(4, CInt(LastAudit()("MethodID")))

            Assert.True(Save(OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Delete, intID)))
            Assert.Null(Person("Mask Modified"))
            Assert.Equal(5, CInt(LastAudit()("MethodID")))
            ' The delete's audit row names table ID 3, which the test expects for Person.
            Assert.Equal(3, CInt(LastAudit()("TableID")))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub DatesAreShownDayFirstWhateverTheLocaleSoAModifyKeepsThem()
        m_objDatabase.ExecuteSQL("INSERT INTO Person (Name, BirthDate) VALUES ('Dated', '1999-12-05')")
        Dim intID As Integer = CInt(Person("Dated")("ID"))
        Dim objAdmin As clsProfile = clsProfile.Login("admin", "tormevel", m_objDatabase)
        Dim objCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' en-US reads dates month first, so a day-first result here cannot come from the locale.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Dim objPage As frmMask = OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Modify, intID)
            Dim objTable As clsTable = CType(objPage.Application("Tables"), clsTableDictionary).Item("Person")
            ' The text the field would show for record intID in the mask.
            Dim strShown As String = objTable.Fields("BirthDate").GetMaskValue(Nothing, clsRecord.LoadRecord(objTable, intID), objAdmin, Nothing, Nothing, Nothing, True).Text
            ' 5 December 1999 is shown as 05/12/1999, where en-US would write 12/05/1999.
            Assert.Equal("05/12/1999", strShown)
            ' The shown text is saved back unchanged, and the date stays 5 December instead of
            ' becoming 12 May.
            Assert.True(Save(OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Modify, intID, "Name", "Dated Renamed", "BirthDate", strShown)))
            Assert.Equal(New Date(1999, 12, 5), CDate(Person("Dated Renamed")("BirthDate")))

            ' A folder's OpenedDate is given today on Add, in the same form.
            objPage = OpenMask(objAdmin, "MetadataProfile", clsMaskPageInfo.enumMaskType.Add, 0, "OpenedDate", "")
            Dim objMask As clsMaskObj = CType(GetField(objPage, "m_colMaskObjs"), clsMaskObjDictionary)("OpenedDate")
            ' ApplyAutoFill is private, so it is called through reflection on the OpenedDate mask
            ' object alone.
            objPage.GetType().GetMethod("ApplyAutoFill", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objPage, New Object() {objMask})
            ' The invariant culture keeps the expected text as dd/MM/yyyy whatever the thread's
            ' culture.
            Assert.Equal(Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture), objMask.ControlValue1.Text)
        Finally
            ' The culture is restored in Finally, so later tests run under the culture they
            ' started with.
            Threading.Thread.CurrentThread.CurrentCulture = objCulture
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub AutoNumberIsGivenOnAddAndAWrongOneOrAnEmptyMandatoryFieldIsRefused()
        Dim objAdmin As clsProfile = clsProfile.Login("admin", "tormevel", m_objDatabase)
        Try
            ' The format's last sequence value before the Add, read to predict the next number.
            Dim intLast As Integer = m_objDatabase.ExecuteScalar("SELECT SequentialNumberLastValue FROM AutoNumberFormat WHERE ID = 1")
            Assert.True(Save(OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Add, 0, "Name", "Numbered", "EmployeeNumber", "")))
            ' The next number is P- and the value one higher in four digits: a last value of 41
            ' gives P-0042.
            Assert.Equal("P-" & (intLast + 1).ToString("0000"), Person("Numbered")("EmployeeNumber"))
            ' Numbers no seeded person holds: each one once.
            Assert.True(Save(OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Add, 0, "Name", "Numbered too", "EmployeeNumber", "")))
            For Each strName As String In {"Numbered", "Numbered too"}
                ' Each given number is held by exactly one person, so no number is handed out
                ' twice.
                Assert.Equal(1, CInt(m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM Person WHERE EmployeeNumber = '" & CStr(Person(strName)("EmployeeNumber")) & "'")))
            Next
            Dim intID As Integer = CInt(Person("Numbered")("ID"))

            ' Too short for P-[SEQUENCE]: refused, and the record keeps its number.
            Dim objPage As frmMask = OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Modify, intID, "Name", "Renumbered", "EmployeeNumber", "P-12")
            Assert.False(Save(objPage))
            Assert.Contains("has not been completed", objPage.PageInfo.MessageInfo.Message)
            ' The refused save changed nothing, not even the Name entered with the number.
            Assert.Equal("Numbered", Person("Numbered")("Name"))
            ' A complete number of the right form, P-0777, is accepted and stored as given.
            Assert.True(Save(OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Modify, intID, "Name", "Renumbered", "EmployeeNumber", "P-0777")))
            Assert.Equal("P-0777", Person("Renumbered")("EmployeeNumber"))

            ' A name of only a space counts as empty, and Extension 3 marks the row that must not
            ' be written.
            objPage = OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Add, 0, "Name", " ", "Extension", "3")
            Assert.False(Save(objPage))
            Assert.Equal("Name must be filled in.", objPage.PageInfo.MessageInfo.Message)
            Assert.Equal(0, m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM Person WHERE Extension = 3"))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub MultipleSequenceNumberIsGivenInTheSequenceChosenWithTheQuestion()
        Dim objAdmin As clsProfile = clsProfile.Login("admin", "tormevel", m_objDatabase)
        Try
            Dim objPage As frmMask = OpenMask(objAdmin, "Location", clsMaskPageInfo.enumMaskType.Add, 0, "Name", "Sequenced", "Code", "")
            ' The mask has no markup, so the wait panel and label the question uses are supplied
            ' here.
            SetControl(objPage, "panWait", New WebControls.Panel)
            SetControl(objPage, "lblWaitMessage", New WebControls.Label)
            Dim lblWaitMessage As WebControls.Label = CType(GetControl(objPage, "lblWaitMessage"), WebControls.Label)
            ' The question for each sequence of the location codes' format in turn: No, then Yes saves.
            Assert.False(Save(objPage))
            Assert.Contains("in the sequence Head office", lblWaitMessage.Text)
            ' No moves the question on to the format's next sequence.
            PageRequest.Run(objPage, "btnNoSelectSequence_Click", Nothing, EventArgs.Empty)
            Assert.Contains("in the sequence Branch", lblWaitMessage.Text)
            ' Validate runs before Yes, whose handler completes the save.
            objPage.Validate()
            Assert.Equal("/frmSearch.aspx", PageRequest.Run(objPage, "btnYesSelectSequence_Click", Nothing, EventArgs.Empty))
            Dim intLast As Integer = CInt(m_objDatabase.ExecuteScalar("SELECT MultipleSequenceLastValue FROM AutoNumberFormatMultipleSequence WHERE ExternalID = 'Branch'"))
            ' The code is LOC- followed by Branch's last value after the save, so the number came
            ' from the sequence that was chosen.
            Assert.Equal("LOC-" & intLast, m_objDatabase.GetDataTableBySQL("SELECT Code FROM Location WHERE Name = 'Sequenced'").Rows(0)(0))

            ' No to every sequence saves nothing.
            objPage = OpenMask(objAdmin, "Location", clsMaskPageInfo.enumMaskType.Add, 0, "Name", "Not sequenced", "Code", "")
            SetControl(objPage, "panWait", New WebControls.Panel)
            SetControl(objPage, "lblWaitMessage", New WebControls.Label)
            Assert.False(Save(objPage))
            PageRequest.Run(objPage, "btnNoSelectSequence_Click", Nothing, EventArgs.Empty)
            ' Two Noes answer both sequences, Head office and Branch, so none is chosen and the
            ' record is refused.
            PageRequest.Run(objPage, "btnNoSelectSequence_Click", Nothing, EventArgs.Empty)
            Assert.Contains("not saved", objPage.PageInfo.MessageInfo.Message)
            Assert.Equal(0, CInt(m_objDatabase.ExecuteScalar("SELECT COUNT(*) FROM Location WHERE Name = 'Not sequenced'")))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub RecordModifiedByOneProfileIsRefusedToAnotherUntilReleased()
        m_objDatabase.ExecuteSQL("INSERT INTO Person (ID, Name) VALUES (60, 'Lena Locker'), (61, 'Locked Record')")
        ' The profile is tied to person 60, whose name the lock message shows.
        m_objDatabase.ExecuteSQL("INSERT INTO UserProfile (Name, UserName, Password, FirstName, LastName, Language, SecurityGroupID, PersonID) VALUES ('Locker', 'locker', 'pw', 'Lena', 'Locker', 1, 1, 60)")
        Dim objLocker As clsProfile = clsProfile.Login("locker", "pw", m_objDatabase)
        Dim objAdmin As clsProfile = clsProfile.Login("admin", "tormevel", m_objDatabase)
        ' LockRecord is private and returns whether the lock was taken; the helper calls it
        ' through reflection.
        Dim Lock As Func(Of frmMask, Boolean) = Function(objPage) CBool(objPage.GetType().GetMethod("LockRecord", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objPage, Nothing))
        Try
            Dim objPage As frmMask = OpenMask(objLocker, "Person", clsMaskPageInfo.enumMaskType.Modify, 61)
            ' The first profile to lock the record holds it.
            Assert.True(Lock(objPage))

            objPage = OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Modify, 61)
            ' The second profile is refused, sent back to the search page and told who holds the
            ' record.
            Assert.False(Lock(objPage))
            Assert.Equal("/frmSearch.aspx", objPage.Response.RedirectLocation)
            Assert.Equal("The record is being modified by Lena Locker.", objPage.PageInfo.MessageInfo.Message)

            ' The locker logs off: the record is free.
            clsFormMain.LogOffUser(objPage.Application, objPage.Session, objLocker, False)
            Assert.True(Lock(OpenMask(objAdmin, "Person", clsMaskPageInfo.enumMaskType.Modify, 61)))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

End Class

' **************************************************************************
'	MaskPage : a record mask (frmMask) on a request of its own. The field
'	controls need the page compiler, so the page is given its mask objects
'	with the values a user entered.
' **************************************************************************
Public Module MaskPage

    ''' <summary>A mask page of a table for the profile, over the record given, with the field values given (name, value, ...).</summary>
    Public Function OpenMask(ByVal objProfile As clsProfile, ByVal strTable As String, ByVal eType As clsMaskPageInfo.enumMaskType, ByVal intID As Integer, ByVal ParamArray arrValues() As String) As frmMask
        ' The page is created in code, not compiled from markup, so it has no field controls; its
        ' values come only from the mask objects built below.
        Dim objPage As New frmMask
        Dim colTables As New clsTableDictionary
        Dim objSession As SessionState.IHttpSessionState = PageRequest.Open(objPage, "frmMask.aspx")
        ' Every table's definition is loaded and stored in Application, where the page and the
        ' tests look it up under "Tables".
        colTables.LoadAll()
        objPage.Application("Tables") = colTables
        objSession(gcsSESSION_PROFILE) = objProfile
        Dim objSearch As New clsSearchPageInfo(clsSystemUIForms.cSEARCH, strTable, "", New Hashtable, Nothing, Nothing, Nothing, Nothing, clsSearchPageInfo.enumSearchType.Normal, Nothing, "", Nothing)
        ' The record ID is both key and value of the selection, and the search page info is the
        ' mask's parent.
        Dim objMaskPageInfo As New clsMaskPageInfo(clsSystemUIForms.cMASK, strTable, eType, New Hashtable From {{intID, intID}}, Nothing, Nothing, objSearch, Int32.MinValue)
        ' The search page info comes first in the collection and the mask's page info second.
        objSession(gcsSESSION_PAGEINFOS) = New clsPageInfoCollection From {objSearch, objMaskPageInfo}
        ' PageBase_Load runs before the mask objects are set, so the objects built below replace
        ' any the load made.
        PageRequest.Run(objPage, "PageBase_Load", New Object() {Nothing})

        Dim colMasks As New clsMaskObjDictionary
        Dim objTable As clsTable = colTables.Item(strTable)
        ' Values come in name and value pairs; a trailing name without a value is skipped, and no
        ' values leave the dictionary empty.
        For intLoop As Integer = 0 To arrValues.Length - 2 Step 2
            Dim objMask As New clsMaskObj(objTable.Fields(arrValues(intLoop)), Nothing, eType)
            objMask.ControlValue1 = New clsMaskControlValue(arrValues(intLoop + 1))
            ' The field's number format is copied onto the mask object, which is what the
            ' numbering checks in the save read.
            objMask.AutoNumberFormat = objMask.Field.AutoNumberFormat
            objMask.IsVisible = True
            objMask.MaskPageInfo = objMaskPageInfo
            colMasks.Add(arrValues(intLoop), objMask)
        Next
        ' The page info and the page's field get the same dictionary, so a change through either
        ' is seen by the other.
        objMaskPageInfo.MaskObjCollection = colMasks
        SetField(objPage, "m_colMaskObjs", colMasks)
        Return objPage
    End Function

    Public Function Save(ByVal objPage As frmMask) As Boolean
        ' SaveData is private, so it is invoked through reflection; an exception it throws reaches
        ' the test wrapped in a TargetInvocationException.
        Return CBool(objPage.GetType().GetMethod("SaveData", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objPage, Nothing))
    End Function

    ''' <summary>Sets a private field of the page, as its own code would have.</summary>
    Public Sub SetField(ByVal objPage As Page, ByVal strField As String, ByVal objValue As Object)
        ' Only fields declared on the page's own runtime type are found; a wrong name gives
        ' Nothing and a NullReferenceException.
        objPage.GetType().GetField(strField, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(objPage, objValue)
    End Sub

    Public Function GetField(ByVal objPage As Page, ByVal strField As String) As Object
        ' Returns the private field's current value as an Object, which callers cast to the type
        ' they expect.
        Return objPage.GetType().GetField(strField, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objPage)
    End Function

End Module
