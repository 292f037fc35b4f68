
' **************************************************************************
'	DataObjectTests : building the data objects from rows, the keyed
'	dictionaries they go into, and statements built by clsSQL.
' **************************************************************************
Public Class DataObjectTests

    ''' <summary>
    ''' Builds a detached row from name/value pairs: even positions are column names and odd ones
    ''' their values, so the array must have an even length; columns are added without a type, so
    ''' they hold strings.
    ''' </summary>
    Private Shared Function Row(ByVal ParamArray arrColumnValues() As Object) As DataRow
        Dim dtRows As New DataTable
        For intLoop As Integer = 0 To arrColumnValues.Length - 1 Step 2
            dtRows.Columns.Add(CStr(arrColumnValues(intLoop)))
        Next
        Dim objDR As DataRow = dtRows.NewRow()
        For intLoop As Integer = 0 To arrColumnValues.Length - 1 Step 2
            objDR(CStr(arrColumnValues(intLoop))) = arrColumnValues(intLoop + 1)
        Next
        Return objDR
    End Function

    ''' <summary>
    ''' A clsField of table 7 typed as Int, whose SortOrder equals its ID and whose CaptionID is
    ''' NULL.
    ''' </summary>
    Private Shared Function NewField(ByVal intID As Integer, ByVal strName As String) As clsField
        Return CType(ObjectDBCommands.CreateFromRow(GetType(clsField), Row("ID", intID, "Name", strName, "TableID", 7, "DataType", CInt(SqlDbType.Int), _
         "Length", 4, "Scale", 0, "SortOrder", intID, "CaptionID", DBNull.Value), Nothing), clsField)
    End Function

    <Fact>
    Public Sub RowBuildsTheCommonColumnsAndTheSubclassOnes()
        ' ID and ExternalID are common columns and ShortName is one of clsLanguage's; SecurityID
        ' is not among the columns.
        Dim objLanguage As clsLanguage = CType(ObjectDBCommands.CreateFromRow(GetType(clsLanguage), _
         Row("ID", 3, "ExternalID", "L3", "Name", DBNull.Value, "ShortName", "EN"), Nothing), clsLanguage)
        Assert.Equal(3, objLanguage.ID)
        Assert.Equal("L3", objLanguage.ExternalID)
        ' Key is the ID as text.
        Assert.Equal("3", objLanguage.Key)
        Assert.Equal("EN", objLanguage.ShortName)
        ' A NULL column and a column the table lacks both read as the null markers.
        Assert.Equal(StringNull, objLanguage.Name)
        Assert.Equal(IntegerNull, objLanguage.SecurityID)
    End Sub

    <Fact>
    Public Sub FieldDictionaryIsKeyedByNameAndFoundByID()
        Dim colFields As New clsFieldDictionary
        ' Add takes only the field; the key comes from its name.
        colFields.Add(NewField(1, "ID"))
        colFields.Add(NewField(2, "Title"))

        Assert.Equal(2, colFields("Title").ID)
        ' An Integer index looks up by ID rather than by name; an unknown ID gives Nothing.
        Assert.Equal("Title", colFields(2).Name)
        Assert.Null(colFields(99))
        ' The field named ID is the one returned as the identity field.
        Assert.Equal("ID", colFields.GetIdentityField().Name)

        Dim colNames As New List(Of String)
        For Each objField As clsField In colFields
            colNames.Add(objField.Name)
        Next
        ' Sorted so the check does not depend on the dictionary's enumeration order.
        colNames.Sort()
        Assert.Equal(New String() {"ID", "Title"}, colNames.ToArray)
    End Sub

    <Fact>
    Public Sub StatementJoinsColumnsAndPassesValuesAsParameters()
        Dim objSQL As New clsSQL
        objSQL.AppendTables("flink_fields, tblforeign")
        ' Passing the current Tables keeps tblforeign from being listed twice, as the expected
        ' FROM shows.
        objSQL.AppendTables("tblforeign", objSQL.Tables)
        ' A "table, column" pair becomes a bracketed qualified column, and the second argument
        ' becomes its alias.
        objSQL.AppendFieldList("tblforeign, table_name", "name")
        objSQL.AppendFieldList("flink_fields, *")
        ' The right side names a column, so it is written as one and takes no parameter.
        objSQL.AppendFilter("flink_fields,flink_tblforeign", "=", "tblforeign, tbl_id")
        ' != is written as <>, and the value 1 becomes parameter @p0.
        objSQL.AppendFilter("flink_fields,flink_mandatory", "!=", "1")
        objSQL.AppendFilter("flink_fields,flink_tblprime", "=", 12)
        objSQL.AppendOrderBy("flink_fields,flink_unique")

        Assert.Equal("SELECT [tblforeign].[table_name] AS [name], [flink_fields].* FROM [flink_fields], [tblforeign]" & _
         " WHERE [flink_fields].[flink_tblforeign] = [tblforeign].[tbl_id] AND [flink_fields].[flink_mandatory] <> @p0" & _
         " AND [flink_fields].[flink_tblprime] = @p1 ORDER BY [flink_fields].[flink_unique]", _
         objSQL.ToString(New clsDatabaseSQL("Data Source=127.0.0.1")))
        ' Values keeps each value in filter order and with the type it was passed: the string "1"
        ' and the integer 12.
        Assert.Equal(New Object() {"1", 12}, objSQL.Values.ToArray)
    End Sub

End Class
