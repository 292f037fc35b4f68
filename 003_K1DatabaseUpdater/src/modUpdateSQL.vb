''' <summary>The SQL the version classes build to copy a table's rows into another.</summary>
Public Module modUpdateSQL

    ''' <summary>All rows of the table, in the order of its columns (ID first).</summary>
    Public Function GetExportSQL(ByVal objTable As TORMEVEL.clsTable, ByVal objProfile As TORMEVEL.clsProfile, ByVal eType As TORMEVEL.clsDatabaseBase.enumDatabaseType) As String
        Return "SELECT * FROM " & objTable.Name & " ORDER BY ID"
    End Function

    ''' <summary>
    ''' The head of an INSERT INTO EDOC ... SELECT that copies a row of the table: the MIME type
    ''' columns, one mask per other field of the table, whose value SQL reads the field of the row
    ''' ?n? (the source row's ID, put in by the caller), and the link the footer leaves empty.
    ''' </summary>
    Public Function GetAddHeaderSQL(ByVal colParams As Collection, ByVal objTable As TORMEVEL.clsTable, ByVal strInsertInto As String, ByVal strSelectFrom As String, ByVal strIdentity As String) As String
        Dim colColumns As New List(Of String)
        Dim intParam As Integer = 1
        For Each objField As TORMEVEL.clsField In objTable.Fields.Values
            If objField.IsIdentityField Then Continue For
            Dim objMask As New FennedexCom.clsMask With {.ID = objField.Name, .Contents = objField.Name}
            intParam += 1
            objMask.Value.Sql = "(SELECT " & objField.Name & " FROM " & objTable.Name & " WHERE ID = ?" & intParam & "?)"
            objMask.Value.Count = 1
            colParams.Add(objMask.Param)
            colColumns.Add(objField.Name)
        Next
        Return strInsertInto & " EDOC (MIME_TYPE, MIME" & String.Concat(colColumns.Select(Function(s) ", " & s)) & ", EDOC_ID) " & strSelectFrom
    End Function

    ''' <summary>The end of that INSERT: it closes the value list and gives the new row's ID.</summary>
    Public Function GetAddFooterSQL(ByVal objTable As TORMEVEL.clsTable, ByVal eType As TORMEVEL.clsDatabaseBase.enumDatabaseType) As String
        Return "NULL" & Environment.NewLine & "; SELECT MAX(ID) FROM EDOC"
    End Function

    ''' <summary>The name of a group of the box type: its label, "Group" and its ID.</summary>
    Public Function GetLabel(ByVal intBoxTypeID As Integer, ByVal eIndex As TORMEVEL.clsLabels.clsLabelIndex, ByVal strID As String) As String
        Return eIndex.ToString.Substring(1) & " " & strID
    End Function

End Module
