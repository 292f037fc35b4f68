Option Strict On


''' <summary>
''' Finds and loads the SQL script for a given version and database type.
''' </summary>
Class clsScriptFromFile
    Private Const m_strScriptPath As String = "Scripts\"
    Private Const m_strVersionFolder As String = "Scripts\Version"
    Private Const m_strOracleFolder As String = "Oracle\"
    Private Const m_strSQLServerFolder As String = "SQLServer\"


    Public Shared Function ReadScriptFromFile(ByVal intVersion As Integer, ByVal strFileName As String, Optional ByVal objDB As clsDB = Nothing) As String

        Dim strError As String = vbNullString

        Dim strFilePath As String = AppPath()

        'Find the first instance of the scripts directory in the path/ if it is somewhere in the installed dir then reduce the path to this point.
        If InStr(strFilePath, m_strScriptPath) > 0 Then strFilePath = Left(strFilePath, InStr(strFilePath, m_strScriptPath) - 1) Else strFilePath = ProperPath(strFilePath)

        ' Example: "C:\App\" becomes "C:\App\Scripts\Version3\".
        strFilePath &= m_strVersionFolder & intVersion.ToString & "\"         'Build path using App.Path & folder name & version

        'Depending on either an object being passed or the type of database being used, change the path to fileter to the SQL Server or Oracle folder.
        If Not objDB Is Nothing Then
            If objDB.DBType = DBTypeEnum.MSSQLServer Then
                strFilePath &= m_strSQLServerFolder
            Else
                strFilePath &= m_strOracleFolder
            End If

        ElseIf frmMain.DatabaseType = DBTypeEnum.MSSQLServer Then              'Check if database is Oracle. Note: to test the backup script for SQL Server remove ,'ADVWorks' from the drop down list
            strFilePath &= m_strSQLServerFolder

        Else                    'Else assume oracle. Insert anything in the alterdb.sql dropdown.
            strFilePath &= m_strOracleFolder

        End If

        ' ".sql" anywhere in the name counts, case-sensitively, so "a.sql.bak" is left as it is.
        If Not strFileName.IndexOf(".sql") >= 0 Then
            strFileName &= ".sql"                               'Add .sql if it is not there
        End If

        strFilePath = ProperPath(strFilePath)
        strFilePath &= strFileName                          'Add filename to path

        strFilePath = strFilePath.Replace("\"c, IO.Path.DirectorySeparatorChar)
        If Not System.IO.File.Exists(strFilePath) Then      'Check if the file exists in the given path
            strError = "Cannot find scripts file: '" & strFilePath & "'.  Please make sure that the file is in the same directory."
            K1MsgBox(strError, True)
            ' After the message a missing file returns Nothing, so callers must check for Nothing.
            Return Nothing

        End If

        'Call function to read file using path - if error pass exception back.
        Return ReadScriptFromFile(strFilePath)

    End Function


    Friend Shared Function ReadScriptFromFile(ByVal strFilePath As String) As String
        Dim intArrayIndex As Int32
        Dim strError As String = vbNullString
        Dim objFileReader As System.IO.StreamReader
        Dim strScript As String
        Dim strScripts(-1) As String

        ' Open the file using a stream reader.
        objFileReader = New System.IO.StreamReader(strFilePath)
        Do
            strScript = objFileReader.ReadLine()

            If strScript Is Nothing Then
                Exit Do
            Else
                ReDim Preserve strScripts(strScripts.GetUpperBound(0) + 1)
                strScripts(strScripts.GetUpperBound(0)) = strScript
            End If
        Loop

        objFileReader.Close()

        For intArrayIndex = 0 To strScripts.GetUpperBound(0)

            ' Only lines exactly equal to "GO" are blanked. Lines with other casing or extra
            ' spaces are kept.
            If (strScripts(intArrayIndex) = "GO") Then
                strScripts(intArrayIndex) = " "

            End If
        Next

        ' Lines are rejoined with a carriage return only. An empty file gives an empty string.
        Return Join(strScripts, Chr(13))

    End Function
End Class
