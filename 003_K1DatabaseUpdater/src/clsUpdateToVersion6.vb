Imports Microsoft.VisualBasic.FileIO
Imports fennedex = FennedexCom

''' <summary>
''' Moves KARCHIVE file records into EDOC. It runs two table scripts, then inserts one EDOC row per
''' archive row and stores that row's ID in KARCHIVE.EDOCID.
''' </summary>
Public Class clsUpdateToVersion6
    Inherits clsUpdateToVersionBase

#Region "Update to Version 6"

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  DBVersion function
    ' Purpose:
    '  Returns the schema version that this database will be updated to
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Function DbVersion() As Integer

        ' RunTableUpdateScript passes this number, so the TABLES_805x scripts are looked up under
        ' version 6.
        Return 6

    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  RunVersionUpdateScript sub
    ' Purpose:
    '  Update the database to version 6
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Sub RunVersionUpdateScript(ByVal objDB As clsDB, ByVal objProfile As TORMEVEL.clsProfile)

        'create new fields in EDOC table.
        Me.RunTableUpdateScript(objDB, "TABLES_8050.sql")

        'modify EDOC table to add default values and insert first record..we need this for our ID, edoc_ID and mime_type.
        Me.RunTableUpdateScript(objDB, "TABLES_8051.sql")

        'get our new ID (which is also our mime_type) so we can use them in our update statements.
        Dim strSql As String = objDB.GetIdentityUpdateSQLStatement("EDOC")
        ' This must run after TABLES_8051.sql, whose inserted record this identity query reads. A
        ' DBNull result makes CLng throw.
        Dim lngNewId As Long = CLng(objDB.ExecuteSqlScalar(strSql))

        With objProfile

            'now get our KArchive table.
            Dim objTable As TORMEVEL.clsTable = .Tables.Item("KARCHIVE")

            'get SQL to get all records from KARCHIVE and export to a datareader
            strSql = GetExportSQL(objTable, objProfile, objDB.Type)

            'get data reader..
            Dim objReader As IDataReader = objDB.GetDataReader(strSql)

            Dim intID As Integer
            Dim strFile As String

            'loop thru values in datareader and run UPDATE statement on each record.
            Dim intCount As Integer = 0
            ' One UpdateEDOC call per KARCHIVE row. An empty KARCHIVE inserts nothing here.
            While objReader.Read

                'get ID and file name.
                intID = objReader.GetValue(0)
                ' Columns are read by ordinal, so these reads depend on the column order
                ' GetExportSQL produces. A DBNull in either column throws on conversion.
                strFile = objReader.GetValue(2)

                'update EDOC table
                Me.UpdateEDOC(objTable, intID, strFile, objDB)

                intCount = intCount + 1

            End While

        End With

    End Sub

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  UpdateEDOC method
    ' Purpose:
    '  Update the EDOC table based on the records passed in from the KARCHIVE table.
    '////////////////////////////////////////////////////////////////////////////////
    Private Sub UpdateEDOC(ByVal objTable As TORMEVEL.clsTable, ByVal intID As Integer, ByVal strFile As String, ByVal objDB As clsDB)

        With objDB

            'get params for field names.
            Dim objParams As Collection = New Collection

            'get sql string for inserting all values into EDOC and getting their IDs at the same time.
            ' When we run our first insert, our new id will automatically be inserted into our edoc field (EDOC is an identity field)

            'add header string.
            Dim strSql As String = GetAddHeaderSQL(objParams, objTable, TORMEVEL.clsTable.cINSERT_INTO, TORMEVEL.clsTable.cSELECT_FROM, "@@IDENTITY")
            Dim objMask As FennedexCom.clsMask

            'get mime type to put in string and append to our insert statement.
            Dim strMime As String = Me.GetMIMEType(strFile).Replace("'", "''")
            ' Single quotes are doubled so the MIME text stays one SQL literal. The result is a
            ' new line such as 4,'application/octet-stream', after the header.
            strSql = strSql & vbCrLf & "4,'" & strMime & "',"

            ' intIDCount starts at 1 and grows by each value's Count. With counts 1 then 2, the
            ' placeholders replaced are ?2? and then ?4?.
            Dim intIDCount As Integer = 1

            For Each objParam As FennedexCom.clsParam In objParams

                ' Every item in objParams must be a clsMask. Any other clsParam makes CType throw
                ' InvalidCastException.
                objMask = CType(objParam, FennedexCom.clsMask)

                'get the sql statement for the value and append to our sql statement.
                strSql = strSql & objMask.Value.Sql

                intIDCount = intIDCount + objMask.Value.Count
                ' Only the placeholder that matches the running total is replaced with the archive
                ' ID. Any other ?n? text stays as it is.
                strSql = Replace(strSql, "?" & CStr(intIDCount) & "?", CStr(intID))

                'add comma between fields.
                strSql = strSql & ","c

            Next

            'add footer string.
            strSql = strSql & vbCrLf & GetAddFooterSQL(objTable, objDB.Type)

            'run our sql statement.
            Dim lngNewId As Long
            ' The scalar result is taken as the ID of the EDOC row just inserted. A DBNull result
            ' makes CLng throw.
            lngNewId = CLng(objDB.ExecuteSqlScalar(strSql))

            Dim lngNewEdocID As Long = lngNewId

            'update all records to poin to the MIME type we just built.
            strSql = "UPDATE EDOC SET MIME_TYPE = 4"
            objDB.ExecuteNonQuery(strSql)

            'Updated Karchive table with new EDOCID.
            strSql = "UPDATE KARCHIVE SET EDOCID = " & CStr(lngNewEdocID) & " WHERE KARCHIVE.ID = " & CStr(intID)
            ' Links the archive row to its new EDOC row. Both values are numbers, so they are
            ' embedded without quotes.
            objDB.ExecuteNonQuery(strSql)


        End With

    End Sub

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  GetMIMEType function
    ' Purpose:
    '  return the MIME type of the file that was passed in.
    ' Inputs:
    '  Filename
    ' Returns:
    '  String (MIME TYPE)
    '////////////////////////////////////////////////////////////////////////////////
    Private Function GetMIMEType(ByVal strFileName As String) As String

        'NOTE: We could possibly change this function to
        ' return an ID to a table rather than the MIME type string itself.

        'return the default for right now.
        Return "application/octet-stream"

    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  UpdatingUI override
    ' Purpose:
    '  Tell the user that the UI is being updated
    ' Returns:
    '  True if the UI is dealt with
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Function UpdatingUI() As Boolean

        ' A modal message box: the update waits here until the user dismisses it.
        MsgBox("Updating Tables for version 6", MsgBoxStyle.OkOnly)

        Return True

    End Function

#End Region

End Class
