' Entry point of the update wizard, plus helpers the rest of the program uses. Main reads the
' command line. If it starts with "TITLE", Main takes the window title from it and keeps the text
' from the first "{" onward as the argument string. Main then tries a silent run and shows the
' wizard form with that argument string only when RunSilent returns False. When built with
' EnableDRM, RunSilent parses space-separated KEY=value arguments, decrypts the user name and
' password with a key read from the registry, builds a SQL Server or Oracle clsDB, runs the update
' and writes the outcome to an XML file. The other members cover path building, registry settings,
' substring parsing and message boxes.
Option Strict On
Imports TORMEVEL, DRMLibrary
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports Microsoft.Win32


Module modMain
    Public Const cAPPNAME As String = "TORMEVEL Database Update Wizard"
    Public Const cVERSION As String = "1.5"

    <STAThread()> _
    Public Sub Main()
        Dim strValue As String
        Dim strCommandLine As String = VB.Command()

        ' The Length > 4 check stops Substring(0, 5) from throwing on short command lines.
        ' Substring(6) skips "TITLE" and one separator, so "TITLE Payroll" gives the title
        ' "Payroll" and an empty argument string.
        If VB.Command <> vbNullString AndAlso VB.Command.Length > 4 AndAlso VB.Command.Substring(0, 5).ToUpper = "TITLE" Then

            strValue = VB.Command()
            If strValue.IndexOf("{") > 0 Then
                strValue = strValue.Substring(0, strValue.IndexOf("{"))
            End If

            If strValue.Length > 6 Then
                SetTitle(strValue.Substring(6), "TORMEVEL Business Solutions", cAPPNAME, cVERSION)
            Else
                SetTitle("", "TORMEVEL Business Solutions", cAPPNAME, cVERSION)
            End If

            strValue = VB.Command()
            If strValue.IndexOf("{") >= 0 Then
                strCommandLine = strValue.Substring(strValue.IndexOf("{"))
            Else
                ' With no "{" after the title, the argument string is empty. Without a TITLE
                ' prefix, strCommandLine keeps the whole command line, as assigned at its
                ' declaration.
                strCommandLine = ""
            End If
        Else
            SetTitle("", "TORMEVEL Business Solutions", cAPPNAME, cVERSION)
        End If

        ' Arguments are split on single spaces, so each KEY=value must contain no spaces.
        If Not RunSilent(strCommandLine.Split(" "c)) Then
            Application.Run(New frmWizard(strCommandLine))
        End If

    End Sub

    Private Function RunSilent(ByVal strArgs() As String) As Boolean
#If EnableDRM Then
        Dim cryptographyHelper As CryptographyHelper
        Dim objDB As clsDB = Nothing
        Dim objRegistry As Microsoft.Win32.RegistryKey
        Dim strOutputDirectory As String = ""
        Dim strDBName As String = vbNullString
        Dim strServerName As String = vbNullString
        Dim strUsrName As String = vbNullString
        Dim strPwd As String = vbNullString
        Dim strDBType As String = vbNullString
        Dim blnUseIntegratedSecurity As Boolean = False
        Dim strDRMKey As String = vbNullString
        Dim strEncrypt As String = vbNullString
        Dim strArg As String

        For Each strArg In strArgs
            ' DB_DRIVE gets its own pass before the other arguments because USER decoding needs to
            ' know if the database is ORACLE, whatever order the arguments come in. Substring(9)
            ' drops "DB_DRIVE=".
            If strArg.Length > 7 AndAlso strArg.Substring(0, 8).ToUpper = "DB_DRIVE" Then
                strDBType = strArg.Substring(9)
            End If
        Next

        ' The key is opened read-only. If it is missing, strDRMKey stays vbNullString and is still
        ' passed to DecryptString.
        objRegistry = Registry.LocalMachine.OpenSubKey("SOFTWARE\K1BusinessSolutions\TORMEVEL", False)
        If Not objRegistry Is Nothing Then
            strDRMKey = CStr(objRegistry.GetValue("DRMKey", vbNullString))
        End If

        cryptographyHelper = New CryptographyHelper()

        'Generate XML files for each given argument.
        For Each strArg In strArgs

            ' Each branch checks the length before calling Substring and matches its prefix
            ' without regard to case. The value starts one character after the prefix, so
            ' "DB_SERVER=sql01" gives "sql01".
            If strArg.Length > 8 AndAlso strArg.Substring(0, 9).ToUpper = "DB_SERVER" Then
                strServerName = strArg.Substring(10)               'Assign the server name excluding 'DB_SERVER='

            ElseIf strArg.Length > 11 AndAlso strArg.Substring(0, 12).ToUpper = "USE_INTEGSEC" Then
                strEncrypt = strArg.Substring(13)

                ' CBool throws for text that is neither a Boolean nor a number. Nothing here
                ' catches it, so the exception leaves Main.
                If CBool(strEncrypt) = True Then
                    blnUseIntegratedSecurity = True

                Else
                    blnUseIntegratedSecurity = False

                End If

            ElseIf strArg.Length > 4 AndAlso strArg.Substring(0, 4).ToUpper = "USER" Then
                strEncrypt = strArg.Substring(5)

                If strDBType = "ORACLE" Then
                    strUsrName = UCase(cryptographyHelper.DecryptString(strEncrypt, strDRMKey))

                Else
                    strUsrName = cryptographyHelper.DecryptString(strEncrypt, strDRMKey)

                End If

            ElseIf strArg.Length > 5 AndAlso strArg.Substring(0, 6).ToUpper = "PASSWD" Then
                strEncrypt = strArg.Substring(7)

                strPwd = cryptographyHelper.DecryptString(strEncrypt, strDRMKey)

            ElseIf strArg.Length > 7 AndAlso strArg.Substring(0, 8).ToUpper = "DATABASE" Then
                strDBName = strArg.Substring(9)

            ElseIf strArg.Length > 14 AndAlso strArg.Substring(0, 15).ToUpper = "OUTPUTDIRECTORY" Then
                strOutputDirectory = strArg.Substring(16)

            End If

        Next

        ' strDBType is compared with case. Any other value leaves objDB as Nothing, RunSilent
        ' returns False, and the wizard window opens.
        If strDBType = "MSSQLSERVER" Then

            objDB = New clsDB_SQLServer
            objDB.DBType = DBTypeEnum.MSSQLServer

            objDB.Name = strDBName
            CType(objDB, clsDB_SQLServer).Server = strServerName                            'Set the server to the given server.

            If blnUseIntegratedSecurity Then           'Set security type based on selection in frmMain.
                CType(objDB, clsDB_SQLServer).IntegratedSecurity = True
            Else                                        'Otherwise assign username & password
                CType(objDB, clsDB_SQLServer).Username = strUsrName
                CType(objDB, clsDB_SQLServer).Password = strPwd
            End If

        ElseIf strDBType = "ORACLE" Then

            objDB = New clsDB_Oracle
            objDB.DBType = DBTypeEnum.Oracle

            ' For Oracle, the DB_SERVER value becomes the database's Name and the DATABASE
            ' argument is not used.
            objDB.Name = strServerName
            CType(objDB, clsDB_Oracle).Username = strUsrName             'Assign username and password
            CType(objDB, clsDB_Oracle).Password = strPwd
        End If
        If objDB Is Nothing Then Return False

        ' The wizard's update, with no window; its outcome goes to the output directory.
        Dim strMessage As String = ""
        Dim blnUpdated As Boolean = False
        Try
            objDB.Connect()
            ' The updater's system objects (the conflicts view), as the connection step prepares them.
            objDB.ExecuteSQL(clsScriptFromFile.ReadScriptFromFile(IO.Path.Combine(CurDir(), "CreateSysTables_" & If(objDB.DBType = DBTypeEnum.Oracle, "Oracle", "SQL") & ".sql")))
            ' On Oracle there is no TORMEVEL database object, and so no profile to update as.
            TORMEVEL.gobjDatabase = objDB.K1DB
            blnUpdated = clsUpdateInfo.UpdateDatabase(objDB, If(objDB.K1DB Is Nothing, Nothing, TORMEVEL.clsProfile.GetDefault(objDB.K1DB)), True, strMessage)
        Catch ex As Exception
            ' Any failure, a failed Connect included, is written out with Updated="False" and this
            ' message.
            strMessage = "The database was not updated: " & ex.Message
        End Try
        ' Escape turns <, &, and quotes in the message into entities so the XML stays well-formed.
        ' The file is overwritten on each run.
        IO.File.WriteAllText(IO.Path.Combine(If(strOutputDirectory = "", CurDir(), strOutputDirectory), "DBUpdateResult.xml"), _
         "<DBUpdate Updated=""" & blnUpdated.ToString & """>" & Security.SecurityElement.Escape(strMessage) & "</DBUpdate>" & Environment.NewLine)
        ' True means the run was handled, so Main never opens the wizard, even after a failed
        ' update.
        Return True
#Else
        Return False
#End If
    End Function

    Public Function GetExistingTrigger(ByVal objDB As clsDB, ByVal strDatabaseName As String) As clsMaskObjDictionary
        Dim objNewMask As clsMask
        Dim objDictMaskBase As New clsMaskObjDictionary
        Dim strSQL As String
        Dim strMask As String
        Dim strMasks() As String

        ' Only SQL Server is queried here: triggers with uid 1 whose names match v%Audit%. Oracle
        ' gets an empty dictionary.
        If objDB.DBType = DBTypeEnum.MSSQLServer Then
            strSQL = "SELECT text FROM sysobjects JOIN syscomments ON sysobjects.id = syscomments.id WHERE type='TR' and uid='1' and name LIKE 'v%Audit%'"



        Else            'Oracle
            Return objDictMaskBase
        End If


        Try
            With objDB.CreateCommand(strSQL)
                ' ExecuteScalar returns only the first column of the first row, so only one
                ' trigger's text row is parsed. A query error gives an empty dictionary.
                strMask = CStr(.ExecuteScalar())
            End With

        Catch ex As Exception

            Return objDictMaskBase

        End Try

        If strMask Is Nothing Then
            Return objDictMaskBase
        End If

        ' The text is split on tabs. In each piece, characters 0 and 1 are the type abbreviation
        ' and the structure starts at index 3.
        strMasks = strMask.Split(CType(vbTab, Char))

        For Each strMask In strMasks

            objNewMask = New clsMask

            With objNewMask
                .TypeAbbr = strMask.Substring(0, 2)
                .Osid = 9999

                'Find mask that was created from the old structure.  If not create a new one from the new structure.  
                If objDictMaskBase.Contains(.TypeAbbr) Then
                    .Structure = CType(objDictMaskBase(.TypeAbbr), clsMask).Structure
                Else
                    .Structure = strMask.Substring(3, .MaskID - 3)
                    objDictMaskBase.Add(.TypeAbbr, objNewMask)
                End If
            End With

        Next

        Return objDictMaskBase

    End Function

    Public Function AppPath() As String

        'Added to fix path because wizard is run from TORMEVEL\Scripts\Version n folder
        Dim strAppPath As String

        strAppPath = System.AppDomain.CurrentDomain.BaseDirectory

        'If the app path includes bin at the end then chop the bin off
        If strAppPath.EndsWith("bin\") Or strAppPath.EndsWith("bin/") Then
            strAppPath = strAppPath.Substring(0, strAppPath.Length - 4)
        End If

        ' Removes a file URI prefix: "file:\\\" is 8 characters, so Mid starts at 9; the
        ' 7-character forms start at 8.
        If Left(strAppPath, 8) = "file:\\\" Then
            strAppPath = Mid(strAppPath, 9)
        ElseIf Left(strAppPath, 7) = "file:\\" OrElse Left(strAppPath, 7) = "file://" Then
            strAppPath = Mid(strAppPath, 8)
        End If

        Return strAppPath
    End Function

    Public Function GetSetting(ByVal strSetting As String) As String
        '* This function returns the entry for application settings stored in the registry
        '* for this application
        Try
            ' An empty string is passed as the default for a missing value. Any exception is
            ' logged and returns the literal "Error", which callers cannot tell apart from a
            ' stored value of "Error".
            Return CStr(UtilityLibrary.RegistryWrapper.GetRegistryKeyValue("Software", "K1BusinessSolutions\TORMEVEL", strSetting, ""))
        Catch ex As Exception
            UtilityLibrary.EventLogUtility.LogEvent(ex.Message + ex.StackTrace, EventLogEntryType.Error)
            Return "Error"
        End Try
    End Function

    Public Function ParseString(ByVal strMain As String, ByVal strBegin As String, ByVal strEnd As String) As String

        Dim intPos As Int32
        Dim intLenStart As Int32

        ' Example: ParseString("a=[x]b", "[", "]"). InStr finds "[" at 3, Mid from 4 gives "x]b",
        ' "]" is at 2, and Left gives "x". A missing start marker returns ""; a missing or empty
        ' end marker returns everything after the start marker.
        intPos = InStr(1, strMain, strBegin)
        If intPos = 0 Then
            Return ""
        Else
            intLenStart = Len(strBegin)
            strMain = Mid(strMain, intPos + intLenStart)
            If strEnd = "" Then
                Return strMain
            End If
            intPos = InStr(1, strMain, strEnd)
            If intPos = 0 Then
                Return strMain
            Else
                Return Left(strMain, intPos - 1)
            End If
        End If
    End Function

    Public Sub DoEvents()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Function ProperPath(ByVal strPath As String) As String
        ' Only a backslash counts as a trailing separator, so a path ending in "/" still gets "\"
        ' added. An empty path makes Chars(-1) throw.
        If strPath.Chars(strPath.Length - 1) <> "\" Then
            strPath &= "\"
        End If
        Return strPath
    End Function

    Public Function K1MsgBox(ByVal strMessage As String, _
                    Optional ByVal blnErrorMessage As Boolean = False, _
                    Optional ByVal eType As frmMessageBox.enumMessageBoxType = frmMessageBox.enumMessageBoxType.OK, _
                    Optional ByVal strLogFile As String = Nothing) As frmMessageBox.enumMessageBoxResult

        ' Both overloads only forward to the library's MsgBox and return its result unchanged.
        Return TORMEVEL.MsgBox(strMessage, blnErrorMessage, eType, strLogFile)

    End Function

    Public Function K1MsgBox(ByVal strMessage As String, _
                    ByVal eType As frmMessageBox.enumMessageBoxType, _
                    ByVal strTitle As String, _
                    ByVal strLogFile As String) As frmMessageBox.enumMessageBoxResult

        Return TORMEVEL.MsgBox(strMessage, eType, strTitle, strLogFile)

    End Function
End Module
