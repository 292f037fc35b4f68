''' <summary>
''' Wizard page that finds a stored database connection, shows its details and prepares the database
''' before the wizard moves on. InitializeForm calls SetConnection, which looks for a GLOBAL entry
''' and then a K1 entry, and PopulateFields then fills the fields and sets m_eConnectionType through
''' SetupForm. CompleteForm runs ThreadSub, and so SetupDatabase, on a worker thread. SetupDatabase
''' validates, tests, writes temp.ini with the connection and runs the SQL scripts. Only when that
''' thread ends with success does CompleteForm pass the connection string, type and database objects
''' on to MainForm and TORMEVEL.
''' </summary>
Public Class ucConnection
  Inherits clsUserControlBase

  ''' <summary>
  ''' True when settings were found under the "K1" entry. SetupDatabase then skips the Galderex
  ''' script.
  ''' </summary>
  Private m_blnK1Connection As Boolean
  ''' <summary>
  ''' Raw connection text read from the stored GLOBAL or K1 entry; empty when none was found, and
  ''' written into temp.ini by SetupDatabase.
  ''' </summary>
  Private m_strConnection As String
  ''' <summary>
  ''' Chosen database type, set only through SetupForm; every test, script name and SystemType line
  ''' follows it.
  ''' </summary>
  Private m_eConnectionType As clsConnectionInfo.enumConnectionType
  Private m_objDB As clsDB

  Private m_objThread As Threading.Thread
  Private m_objStatus As frmStatus

  ''' <summary>
  ''' Written by the worker thread and read by CompleteForm after the status window returns.
  ''' </summary>
  Private m_blnThreadDone As Boolean
  Private m_blnContinue As Boolean

#Region " Windows Form Designer generated code "

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

#End Region

  Public Overrides Sub InitializeForm()
    ' The stored connection (GLOBAL, else K1) is found and shown; without one the type is chosen.
    SetConnection()
    If m_strConnection <> "" Then PopulateFields(m_strConnection)
  End Sub

  Public Sub SetConnection()

    Dim objConnection As clsConnectionInfo
    Dim blnConnection As Boolean

    ' Reset first so a repeated call keeps no K1 flag or string from an earlier lookup.
    m_blnK1Connection = False
    m_strConnection = ""
    panDB.Hide()
    panChooseData.Show()

    blnConnection = False
    objConnection = New clsConnectionInfo()
    If objConnection.GetConnectionInfo("GLOBAL", m_strConnection) Then
      ' Silent test, so no message box appears while the page is opening.
      blnConnection = Me.TestConnection(False, False, True)
    End If

    ' K1 is tried when there is no GLOBAL entry or its test failed.
    If blnConnection = False Then
      If objConnection.GetConnectionInfo("K1", m_strConnection) Then
        blnConnection = Me.TestConnection(False, False, True)
        ' Set whenever the K1 entry is found, whether or not its test passed.
        m_blnK1Connection = True
      End If
    End If

    objConnection = Nothing

  End Sub

  Private Sub PopulateFields(ByVal strConnection As String)

    Dim objConnection As clsConnectionInfo
    Dim strTemp As String
    Dim eConnectionType As clsConnectionInfo.enumConnectionType

    ' For a GLOBAL connection the stored type of the GLOBAL entry is applied first; the type
    ' parsed from the connection string below then overrides it when it is Oracle or SQL.
    If Me.m_blnK1Connection = False Then
      objConnection = New clsConnectionInfo()
      If objConnection.GetConnectionType("GLOBAL", eConnectionType, strTemp) Then
        Me.SetupForm(eConnectionType)
      End If
      objConnection = Nothing
    End If

    objConnection = New clsConnectionInfo(strConnection)

    panDB.Show()
    panChooseData.Hide()

    ' Any other parsed type leaves m_eConnectionType as it was.
    Select Case objConnection.ConnectionType
      Case clsConnectionInfo.enumConnectionType.enuOracle : Me.SetupForm(clsConnectionInfo.enumConnectionType.enuOracle)
      Case clsConnectionInfo.enumConnectionType.enuSQL : Me.SetupForm(clsConnectionInfo.enumConnectionType.enuSQL)
    End Select

    radSQLServer.Checked = (m_eConnectionType = clsConnectionInfo.enumConnectionType.enuSQL)
    txtServer.Text = objConnection.Server
    txtDatabase.Text = objConnection.Database
    txtUserID.Text = objConnection.UserID
    txtPassword.Text = objConnection.Password

    objConnection = Nothing

  End Sub

  Private Function TestConnection(ByVal blnShowMessage As Boolean, ByVal blnCreateConnection As Boolean, ByVal blnSilentMode As Boolean) As Boolean

    Dim objDB As clsDB
    Dim strConnection As String
    Dim objConnection As clsConnectionInfo


    objDB = New clsDB()

    'look for a GLOBAL connection definition
    objConnection = New clsConnectionInfo()
    ' The string tested comes from the GLOBAL entry, else from the temp source, not from
    ' m_strConnection.
    If objConnection.GetConnectionInfo("GLOBAL", strConnection) Then
      strConnection = objDB.BuildConNet(strConnection, clsDB.enumDatabaseSources.[GLOBAL])
    Else
      strConnection = objDB.BuildConNet(clsDB.enumDatabaseSources.enuTemp)
    End If


    If blnSilentMode Then
      TestConnection = objDB.TestConnection(strConnection, m_eConnectionType, blnSilentMode)
    Else
      TestConnection = objDB.TestConnection(strConnection, m_eConnectionType, blnSilentMode)
      If TestConnection = True Then
        If blnShowMessage = True Then
          MsgBox("Test Connection was successful", MsgBoxStyle.Information, K1Updater.UpdaterTitle)
        End If

      Else
        MsgBox(MESSAGE_TESTCONNECTION, MsgBoxStyle.Exclamation, K1Updater.UpdaterTitle)
      End If

      ' With blnCreateConnection the method goes on as if the test passed, after the failure
      ' message has been shown.
      If blnCreateConnection = True Then
        TestConnection = True
      End If
    End If

    If TestConnection = True Then
      '' try to get the version of the database
      Dim oTable As DataTable
      Dim strSQL As String
      Dim strVersion As String

      Try
        strSQL = "SELECT * FROM data_version WHERE version_name = 'GLOBAL'"
        oTable = objDB.GetDataTable(strSQL)
        If oTable.Rows.Count = 0 Then
          strVersion = "V0"
        Else
          ' The third column of the first matching row holds the version text, e.g. "V250".
          strVersion = oTable.Rows(0).Item(2)
        End If
        strVersion = strVersion.Replace("V", "")

        ' "V250" becomes "250", and 250 / 100 rounds to 2.5; a missing row gives "V0" and so 0.
        ' Text that is not a number makes CDbl throw and lands in the Catch.
        g_dblCareGlobalVersion = Math.Round(CDbl(strVersion) / 100, 2)
        TestConnection = True

      Catch
        MsgBox("Unable to determine GLOBAL database version.", MsgBoxStyle.Information, K1Updater.UpdaterTitle)
        g_dblCareGlobalVersion = 0
        TestConnection = False
      End Try

    End If

    objDB.Dispose()
    objDB = Nothing

  End Function

  Private Function ConnectionExists() As Boolean
    ' True once SetupForm has set any type other than enuUnknown.
    ConnectionExists = Not (m_eConnectionType = clsConnectionInfo.enumConnectionType.enuUnknown)
  End Function

  Private Sub radSQLServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSQLServer.CheckedChanged
    Me.SetupForm(clsConnectionInfo.enumConnectionType.enuSQL)
  End Sub

  Private Sub radOracle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radOracle.CheckedChanged
    Me.SetupForm(clsConnectionInfo.enumConnectionType.enuOracle)
  End Sub

  Private Sub SetupForm(ByVal eConnectionType As clsConnectionInfo.enumConnectionType)

    Dim blnDisabled As Boolean

    ' The SQL Server radio stays enabled for every type except Oracle.
    blnDisabled = Not (eConnectionType = clsConnectionInfo.enumConnectionType.enuOracle)
    m_eConnectionType = eConnectionType
    Me.radSQLServer.Enabled = blnDisabled

  End Sub

  Private Sub DisableEnableConnection(ByVal blnEnabled As Boolean)

    radSQLServer.Enabled = blnEnabled

  End Sub

  Public Overrides Function ValidateForm() As Boolean

    If Me.ConnectionExists = False Then
      MsgBox(MESSAGE_NOCONNECTIONTYPE, MsgBoxStyle.Exclamation, K1Updater.UpdaterTitle)
      Return False
    End If
    Return True
  End Function

  ''' <summary>m_blnThreadDone becomes True only after SetupDatabase has answered.</summary>
  Private Sub ThreadSub()
    Try
      m_blnThreadDone = False
      ' An exception here skips setting m_blnThreadDone, so it stays False and CompleteForm
      ' returns False.
      m_blnContinue = SetupDatabase(MainForm.SilentMode)
      m_blnThreadDone = True
    Catch objException As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Tests and prepares the database on a thread while the progress window animates; on success
  ''' the wizard keeps the connection (its DB, and TORMEVEL's database for the login step).
  ''' </summary>
  Public Overrides Function CompleteForm() As Boolean
    m_objStatus = New frmStatus
    m_objThread = New Threading.Thread(AddressOf ThreadSub)
    ' The thread is handed to the status window unstarted; the flags below are read once ShowWhile
    ' returns.
    m_objStatus.ShowWhile("Preparing the database...", m_objThread)
    If Not m_blnThreadDone OrElse Not m_blnContinue Then Return False
    ' Rebuilt here rather than taken from the thread, by reading the GLOBAL entry again, else the
    ' temp.ini just written.
    Dim strConnection As String = ConnectionString(New clsDB())
    MainForm.ConnectionString = strConnection
    MainForm.DatabaseType = m_eConnectionType
    MainForm.DB = clsDB.GetInstance(New clsConnectionInfo(m_eConnectionType, "", strConnection))
    Try
      ' CType converts between the two enums by numeric value, so both must use the same
      ' underlying values for each database type.
      TORMEVEL.gobjDatabase = TORMEVEL.clsDatabaseBase.GetInstance(CType(m_eConnectionType, TORMEVEL.clsDatabaseBase.enumDatabaseType), strConnection)
    Catch objException As NotSupportedException
      ' TORMEVEL holds no Oracle database object: its profiles cannot be signed in to there.
      MsgBox("The database has been prepared. " & objException.Message, MsgBoxStyle.Exclamation, K1Updater.UpdaterTitle)
      Return False
    End Try
    Return True
  End Function

  ''' <summary>The .NET connection string of the stored GLOBAL entry, else of the [TEMP] database of temp.ini.</summary>
  Private Function ConnectionString(ByVal objDB As clsDB) As String
    Dim strConnection As String = ""
    If New clsConnectionInfo().GetConnectionInfo("GLOBAL", strConnection) Then Return objDB.BuildConNet(strConnection, clsDB.enumDatabaseSources.[GLOBAL])
    Return objDB.BuildConNet(clsDB.enumDatabaseSources.enuTemp)
  End Function

  ''' <summary>Runs a script of the current folder on the database in one transaction; False (with a message unless silent) when it fails.</summary>
  Private Function RunSQLFile(ByVal strPath As String, ByVal blnSilentMode As Boolean) As Boolean
    Dim objDB As New clsDB()
    Try
      ' A failed test is thrown so that it reaches the same message path as a script error.
      If Not objDB.TestConnection(ConnectionString(objDB), m_eConnectionType, blnSilentMode) Then Throw New InvalidOperationException(MESSAGE_TESTCONNECTION)
      ' The script name is joined to the current directory, e.g. CreateSysTables_SQL.sql under
      ' CurDir().
      objDB.ExecuteSQL(clsScriptFromFile.ReadScriptFromFile(IO.Path.Combine(CurDir(), strPath)))
      objDB.Dispose()
      Return True
    Catch ex As Exception
      If Not blnSilentMode Then MsgBox(strPath & ": " & ex.Message, MsgBoxStyle.Exclamation, K1Updater.UpdaterTitle)
      Return False
    End Try
  End Function

  Public Function SetupDatabase(ByVal blnSilentMode As Boolean) As Boolean

    Dim objDB As clsDB
    Dim objFile As System.IO.StreamWriter
    Dim strPath As String
    Dim strName As String
    Dim strOutputName As String
    Dim strLine As String
    Dim strConnection As String
    Dim objConnection As clsConnectionInfo
    Dim objDatabase As clsDatabase

    ' ValidateForm rejects an unset type before any connection is tried or any file is written.
    If Not Me.ValidateForm = True Then Return False
    ' TestConnection says itself (unless silent) that the connection failed.
    If Me.TestConnection(False, False, blnSilentMode) = False Then Return False

    ' temp.ini records the connection just tested: the stored GLOBAL entry as it is now.
    If New clsConnectionInfo().GetConnectionInfo("GLOBAL", strConnection) Then m_strConnection = strConnection

    strName = CurDir()
    strOutputName = strName

    strName = IO.Path.Combine(strName, "temp.ini")
    If System.IO.File.Exists(strName) = True Then System.IO.File.Delete(strName)

    objFile = System.IO.File.CreateText(strName)
    objFile.WriteLine("[DEFAULT]")
    objFile.WriteLine("Database=TEMP")
    ' ORACLE only for Oracle; any other type is written as SQL SERVER.
    objFile.WriteLine("SystemType=" & IIf(m_eConnectionType = clsConnectionInfo.enumConnectionType.enuOracle, "ORACLE", "SQL SERVER"))
    objFile.WriteLine("[TEMP]")

    objDatabase = New clsDatabase()
    ' The [TEMP] section holds one line built by clsDatabase from m_strConnection, the connection
    ' found by SetConnection or the current GLOBAL entry.
    objDatabase.AddKey(objDatabase.eKey.SystemSpecificSetup, m_strConnection)
    objFile.WriteLine(objDatabase.GetLine)

    objFile.Close()

    objDB = New clsDB()

    'look for a GLOBAL connection definition
    objConnection = New clsConnectionInfo()
    If objConnection.GetConnectionInfo("GLOBAL", strConnection) Then
      strConnection = objDB.BuildConNet(strConnection, clsDB.enumDatabaseSources.[GLOBAL])
    Else
      strConnection = objDB.BuildConNet(clsDB.enumDatabaseSources.enuTemp)
    End If

    ' Tested again now that temp.ini exists, since without a GLOBAL entry the temp source is what
    ' gets tested.
    If objDB.TestConnection(strConnection, m_eConnectionType, blnSilentMode) = True Then

      ' Logins are set up before any script runs, and objDB is released because each RunSQLFile
      ' call opens its own clsDB.
      objDB.EstablishDynamicLogins()
      objDB.Dispose()
      objDB = Nothing

      strPath = CurDir()
      ' Oracle gives CreateSysTables_Oracle.sql, and every other type gives
      ' CreateSysTables_SQL.sql.
      strPath = "CreateSysTables_" & IIf(m_eConnectionType = clsConnectionInfo.enumConnectionType.enuOracle, "Oracle", "SQL") & ".sql"
      strLine = strOutputName & "\temp"

      ' System tables are created before the Galderex script runs.
      If Me.RunSQLFile(strPath, blnSilentMode) = False Then Return False

      If m_blnK1Connection = False Then
        strPath = CurDir()
        strPath = "CreateGalderex_" & IIf(m_eConnectionType = clsConnectionInfo.enumConnectionType.enuOracle, "Oracle", "SQL") & ".sql"
        strLine = strOutputName & "\temp"

        ' Named by the same rule as above, e.g. CreateGalderex_SQL.sql for SQL Server.
        If Me.RunSQLFile(strPath, blnSilentMode) = False Then Return False

      End If

      Return True

    Else

      ' The failed test has already shown its message unless silent; the False answer makes
      ' CompleteForm stop.
      objDB.Dispose()
      Return False

    End If

  End Function

  Private Sub txtPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
  End Sub

End Class
