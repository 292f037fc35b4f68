Imports System.Web.Services
Imports TORMEVEL.WebService
Imports TORMEVEL.Support
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports k1.MessagingTranscoder

''' <summary>
''' Each web method below calls Validate before it does anything else and answers a failed check
''' with a client-fault SoapException. The six-argument SENDFILE does this through the overload it
''' calls.
''' </summary>
<WebService(Namespace:="http://localhost/TORMEVEL/Report")> _
Public Class Report
    Inherits clsWebServiceBase

#Region " Web Services Designer Generated Code "

    Public Sub New()
        MyBase.New()
    End Sub

    'Required by the Web Services Designer 
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
	End Sub

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
	End Sub

#End Region

    ''' <summary>Loads a table into a dataset, given a sql string, and adds to it some extra data
    ''' about all fields in the table. This data is required by S1</summary>
    <WebMethod(EnableSession:=True)> Public Function GETSEARCHRESULTS(ByVal strTableName As String, ByVal strSQL As String, ByVal intProfileID As Integer) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objProfile As clsProfile = GetUserProfile_byID(intProfileID)
        ' Table access is checked against the user's profile before strSQL runs, so a refused
        ' table never reaches the database.
        If Not HasTableAccess(objProfile, strTableName) Then Throw New SoapException(cstrNO_TABLE_ACCESS, SoapException.ClientFaultCode)
        Dim objDataSet As New DataSet
        Dim objDataTable As DataTable = GetDatabaseObject().GetDataTableBySQL(strSQL)
        ' The results table is renamed to strTableName so the client can find it by the logical
        ' table name. It sits first in the dataset, and the FieldInfo table added by GetFieldInfos
        ' comes second.
        objDataTable.TableName = strTableName
        objDataSet.Tables.Add(objDataTable)
        ' GetDefaultUserProfile matters only when GetUserProfile_byID returned Nothing.
        ' GetFieldInfos then uses it to decide which fields are visible.
        GetFieldInfos(strTableName, objDataSet, objDataTable, objProfile, GetDefaultUserProfile())
        Return objDataSet
    End Function

    ''' <summary>Loads a table into a dataset, given a sql string, and adds to it some extra data
    ''' about all fields in the table. This data is required by S1: a row for each column of the
    ''' results that is a field the profile may see (or, without one, the configuration profile).</summary>
    Private Function GetFieldInfos(ByVal strTableName As String, ByVal objDataSet As DataSet, ByVal objDataTable As DataTable, _
        ByVal objProfile As clsProfile, ByVal objConfigProfile As clsProfile) As DataTable
        Dim objTable As clsTable = GetTable_byName(strTableName)
        ' The two-argument If takes the user's profile unless it is Nothing, in which case it
        ' takes the configuration profile. The visible field names then come from whichever
        ' profile was picked.
        Dim colVisible As ArrayList = GetTableFields(objTable, If(objProfile, objConfigProfile))
        Dim objFormat As DataTable = CreateFormatTable()
        ' FieldInfo gets one row per result column, in the results' column order, and a column
        ' that is not among the visible fields gets no row. For example, results with columns ID,
        ' Name and Notes, where the visible fields are ID and Name, give two rows: ID, then Name.
        For Each objColumn As DataColumn In objDataTable.Columns
            If colVisible.Contains(objColumn.ColumnName) Then
                ' Fields is looked up by column name, so each visible column must also be a field
                ' of the table. The six values are added by position and must match the column
                ' order set in CreateFormatTable.
                Dim objField As clsField = objTable.Fields(objColumn.ColumnName)
                objFormat.Rows.Add(objField.Name, objField.CaptionText, CInt(objField.DataType), objField.Length, objField.Scale, objField.SortOrder)
            End If
        Next
        objDataSet.Tables.Add(objFormat)
        Return objFormat
    End Function

    ''' <summary>Creates an empty datatable with default stucture required by S1</summary>
    Private Function CreateFormatTable() As DataTable
        ' The six columns are field, caption, data type, length, scale and sort order.
        ' GetFieldInfos fills them in this order by position, so reordering the columns here
        ' breaks that method.
        Dim objFormat As New DataTable("FieldInfo")
        objFormat.Columns.Add(WebService.BoolSearch.g_cCOL_BOOL_FIELD, GetType(String))
        objFormat.Columns.Add(WebService.BoolSearch.g_cCOL_BOOL_CAPTION, GetType(String))
        objFormat.Columns.Add(WebService.BoolSearch.g_cCOL_BOOL_DATATYPE, GetType(Integer))
        objFormat.Columns.Add(WebService.BoolSearch.g_cCOL_BOOL_LENGTH, GetType(Integer))
        objFormat.Columns.Add(WebService.BoolSearch.g_cCOL_BOOL_SCALE, GetType(Integer))
        objFormat.Columns.Add(WebService.BoolSearch.g_cCOL_BOOL_SORT, GetType(Integer))
        Return objFormat
    End Function

    ''' <summary>Writes a report in the edoc table of the database and adds a row in the 
    ''' saved report table for this report and returns the saved report ID and the file itself</summary>
    <WebMethod(EnableSession:=True)> Public Function SENDFILE(ByVal strTableName As String, _
                                ByVal strExternalID As String, _
                                ByVal strFileName As String, _
                                ByVal arrBytes() As Byte, _
                                ByVal intProfileID As Integer, _
                                ByVal intSecurityID As Integer) As Integer
        ' A caller that sends no content type gets its file stored as application/octet-stream.
        ' The MessageName SendFile2 on the other overload gives SOAP two distinct operation names,
        ' which ASMX requires for overloaded web methods.
        Return SENDFILE(strTableName, strExternalID, strFileName, "application/octet-stream", arrBytes, intProfileID, intSecurityID)
    End Function

    ''' <summary>Writes a report in the edoc table of the database and adds a row in the 
    ''' saved report table for this report and returns the saved report ID and the file itself</summary>
    <WebMethod(EnableSession:=True, MessageName:="SendFile2")> Public Function SENDFILE(ByVal strTableName As String, _
                            ByVal strExternalID As String, _
                            ByVal strFileName As String, _
                            ByVal strContentType As String, _
                            ByVal arrBytes() As Byte, _
                            ByVal intProfileID As Integer, _
                            ByVal intSecurityID As Integer) As Integer
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objProfile As clsProfile = GetUserProfile_byID(intProfileID)
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        Dim dicTables As clsTableDictionary = CType(Application("Tables"), clsTableDictionary)
        ' The document and the saved report are written in one transaction, so both are committed
        ' together. On any exception both are rolled back, and the bare Throw rethrows the
        ' exception with its stack intact.
        Dim objTransaction As clsTransaction = objDatabase.BeginTransaction()
        Try
            ' The external ID becomes the name of both records. The saved report refers to the
            ' document by the document's new ID, so the document has to be created first.
            Dim intEDOCID As Integer = CreateEDOC(strExternalID, strFileName, intSecurityID, strContentType, arrBytes, dicTables, objProfile, objDatabase, objTransaction)
            ' If no table matches strTableName, CreateSavedReport stores a null TableID rather
            ' than failing.
            Dim intSavedReportID As Integer = CreateSavedReport(strExternalID, intEDOCID, intSecurityID, intProfileID, GetTable_byName(strTableName), dicTables, objProfile, objDatabase, objTransaction)
            objDatabase.EndTransaction(objTransaction, True)
            Return intSavedReportID
        Catch
            objDatabase.EndTransaction(objTransaction, False)
            Throw
        End Try
    End Function

    Private Function CreateEDOC(ByVal strName As String, _
                                ByVal strFileName As String, _
                                ByVal intSecurityID As Integer, _
                                ByVal strContentType As String, _
                                ByVal arrBytes() As Byte, _
                        ByVal dicTables As clsTableDictionary, _
                        ByVal objProfile As clsProfile, _
                        ByVal objDatabaseBase As clsDatabaseBase, _
                        ByVal objTransaction As clsTransaction) As Integer
        ' This takes three steps inside the caller's transaction. InsertRow creates an empty row
        ' carrying the security, UpdateEDOC fills its name, file and bytes, and the last UPDATE
        ' sets the content type, which UpdateEDOC never writes.
        Dim intEDOCID As Integer = InsertRow(objDatabaseBase.SystemTable.cEDOC, intSecurityID, objDatabaseBase, objTransaction)
        UpdateEDOC(intEDOCID, strName, strFileName, intSecurityID, arrBytes, dicTables, objDatabaseBase, objTransaction)
        objDatabaseBase.ExecuteByValues("UPDATE " & objDatabaseBase.SQLWord(objDatabaseBase.SystemTable.cEDOC) & " SET ContentType = " & objDatabaseBase.ParameterName("p0") & _
         " WHERE ID = " & objDatabaseBase.ParameterName("p1"), New Object() {strContentType, intEDOCID}, objTransaction)
        Return intEDOCID
    End Function

    ''' <summary>A new row of the table with the security given, through the system insert procedure; its ID.</summary>
    Private Function InsertRow(ByVal strTable As String, ByVal intSecurityID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction) As Integer
        ' The system insert procedure receives the table name, an ID of 0, and nulls for
        ' ExternalID and TypeID; a security of 0 or less is sent as Nothing. The ID column of the
        ' first returned row is taken as the new record's ID, so an empty result raises an
        ' IndexOutOfRangeException.
        Return CInt(objDatabaseBase.GetDataTable(objDatabaseBase.SystemStoredProcedure.cINSERT, objDatabaseBase.ParameterCollection("TableName", strTable, _
         "ID", 0, "ExternalID", Nothing, "SecurityID", If(intSecurityID > 0, CType(intSecurityID, Object), Nothing), "TypeID", Nothing), objTransaction).Rows(0)("ID"))
    End Function

    Private Function CreateSavedReport(ByVal strName As String, _
                                      ByVal intEDOCID As Integer, _
                                      ByVal intSecurityID As Integer, _
                                      ByVal intProfileID As Integer, _
                                    ByVal objAppliesToTable As clsTable, _
                                     ByVal dicTables As clsTableDictionary, _
                                     ByVal objProfile As clsProfile, _
                                     ByVal objDatabaseBase As clsDatabaseBase, _
                                     ByVal objTransaction As clsTransaction) As Integer
        ' The row is created first so that its ID can key the UPDATE that fills it.
        Dim intSavedReportID As Integer = InsertRow(objDatabaseBase.SystemTable.cSAVEDREPORT, intSecurityID, objDatabaseBase, objTransaction)
        ' Name, EDOCID, ProfileID and TableID are all set in one statement. A table of Nothing
        ' gives DBNull for TableID, so the report is stored without a table.
        objDatabaseBase.ExecuteByValues("UPDATE " & objDatabaseBase.SQLWord(objDatabaseBase.SystemTable.cSAVEDREPORT) & " SET Name = " & objDatabaseBase.ParameterName("p0") & _
         ", EDOCID = " & objDatabaseBase.ParameterName("p1") & ", ProfileID = " & objDatabaseBase.ParameterName("p2") & ", TableID = " & objDatabaseBase.ParameterName("p3") & _
         " WHERE ID = " & objDatabaseBase.ParameterName("p4"), New Object() {strName, intEDOCID, intProfileID, If(objAppliesToTable Is Nothing, CObj(DBNull.Value), objAppliesToTable.ID), intSavedReportID}, objTransaction)
        Return intSavedReportID
    End Function

    ' Getting the report
    ' ==================

   <WebMethod(EnableSession:=True)> Public Function GETREPORTLIST(ByVal strTableName As String, ByVal intUserProfileID As Integer) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The saved reports of the table whose security the profile holds.
        Dim objProfile As clsProfile = GetUserProfile_byID(intUserProfileID)
        Dim objTable As clsTable = GetTable_byName(strTableName)
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' When the table name matches no table, 0 is passed as the TableID.
        Dim dtReports As DataTable = objDatabase.GetList(objDatabase.SystemTable.cSAVEDREPORT, "TableID", If(objTable Is Nothing, 0, objTable.ID))
        ' Select returns its own array of rows, so removing rows from the table inside this loop
        ' does not disturb the iteration. Rows whose SecurityID is null or 0 are never selected,
        ' so every profile can see them.
        For Each objDR As DataRow In dtReports.Select("SecurityID > 0")
            If Not objProfile.HasAccess(CInt(objDR("SecurityID"))) Then dtReports.Rows.Remove(objDR)
        Next
        ' The table is renamed to the saved report table's name, which is the name the client
        ' looks it up by in the returned dataset.
        dtReports.TableName = objDatabase.SystemTable.cSAVEDREPORT
        Dim objDS As New DataSet
        objDS.Tables.Add(dtReports)
        Return objDS
   End Function

   ''' <summary>Loads a table into a dataset, given a sql string, and adds to it some extra data
   ''' about all fields in the table. This data is required by S1</summary>
    <WebMethod(EnableSession:=True)> Public Function GETREPORT(ByVal intSavedReportID As Integer, ByRef arrBytes As Byte(), ByRef strFileName As String, ByRef strErrMessage As String) As Integer
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The report's document: its bytes and file name; the report's ID, or 0 with a message.
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' The document is looked up only once the report row has been found. A missing report and
        ' a report whose document is missing both produce the same 0 and message.
        Dim objReport As DataRow = ObjectDBCommands.FirstRow(objDatabase.GetItem(objDatabase.SystemTable.cSAVEDREPORT, intSavedReportID))
        Dim objEDOC As DataRow = If(objReport Is Nothing, Nothing, ObjectDBCommands.FirstRow(objDatabase.GetItem(objDatabase.SystemTable.cEDOC, intConvToInt(objReport("EDOCID")))))
        If objEDOC Is Nothing Then
            strErrMessage = "There is no saved report " & intSavedReportID & "."
            Return 0
        End If
        ' A null image comes back as an empty byte array rather than Nothing, so a document
        ' without content reads as 0 bytes.
        arrBytes = If(IsDBNull(objEDOC(objDatabase.SystemField.cIMAGE)), New Byte() {}, CType(objEDOC(objDatabase.SystemField.cIMAGE), Byte()))
        strFileName = strConvToStr(objEDOC(objDatabase.SystemField.cFILENAME))
        Return intSavedReportID
    End Function

    <WebMethod(EnableSession:=True)> Public Function UPDATEREPORT(ByVal intSavedReportID As Integer, ByVal strExternalID As String, ByVal strFileName As String, ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal intSecurityID As Integer) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        Dim dicTables As clsTableDictionary = CType(Application("Tables"), clsTableDictionary)
        Dim objTransaction As clsTransaction = objDatabase.BeginTransaction()
        Try
            ' UpdateSavedReport renames the report before it returns the document ID. On 0 the
            ' transaction is rolled back, which also undoes that rename when the report exists but
            ' its EDOCID converts to 0.
            Dim intEDOCID As Integer = UpdateSavedReport(intSavedReportID, strExternalID, intSecurityID, dicTables, objDatabase, objTransaction)
            If intEDOCID = 0 Then
                objDatabase.EndTransaction(objTransaction, False)
                Return False
            End If
            ' The document is named with the external ID as well, so the report and its document
            ' keep the same name, as SENDFILE sets them.
            UpdateEDOC(intEDOCID, strExternalID, strFileName, intSecurityID, arrBytes, dicTables, objDatabase, objTransaction)
            objDatabase.EndTransaction(objTransaction, True)
            Return True
        Catch
            objDatabase.EndTransaction(objTransaction, False)
            Throw
        End Try
    End Function

    Private Function UpdateSavedReport(ByVal intSavedReportID As Integer, _
                                      ByVal strName As String, _
                                      ByVal intSecurityID As Integer, _
                                     ByVal dicTables As clsTableDictionary, _
                                     ByVal objDatabaseBase As clsDatabaseBase, _
                                     ByVal objTransaction As clsTransaction) As Integer
        ' The saved report's new name and security; its document's ID, or 0 when there is no such report.
        Dim objReport As DataRow = ObjectDBCommands.FirstRow(objDatabaseBase.GetItem(objDatabaseBase.SystemTable.cSAVEDREPORT, intSavedReportID, objTransaction))
        ' For an unknown report no UPDATE runs, and the 0 returned tells UPDATEREPORT to roll back
        ' and return False.
        If objReport Is Nothing Then Return 0
        ' A security of 0 or less sets the report's SecurityID to null. GETREPORTLIST then no
        ' longer filters the report, so every profile sees it.
        objDatabaseBase.ExecuteByValues("UPDATE " & objDatabaseBase.SQLWord(objDatabaseBase.SystemTable.cSAVEDREPORT) & " SET Name = " & objDatabaseBase.ParameterName("p0") & _
         ", SecurityID = " & objDatabaseBase.ParameterName("p1") & " WHERE ID = " & objDatabaseBase.ParameterName("p2"), _
         New Object() {strName, If(intSecurityID > 0, CObj(intSecurityID), DBNull.Value), intSavedReportID}, objTransaction)
        Return intConvToInt(objReport("EDOCID"))
    End Function

    Private Sub UpdateEDOC(ByVal intEDOCID As Integer, _
                           ByVal strName As String, _
                            ByVal strFileName As String, _
                           ByVal intSecurityID As Integer, _
                            ByVal arrBytes() As Byte, _
                           ByVal dicTables As clsTableDictionary, _
                           ByVal objDatabaseBase As clsDatabaseBase, _
                           ByVal objTransaction As clsTransaction)
        ' Every column is overwritten, including the bytes and Size, so an update must resend the
        ' whole file. FileExtension is the extension without its dot (report.pdf gives pdf; a name
        ' with no extension gives an empty string). Size is the byte count, and a security of 0 or
        ' less is stored as null.
        objDatabaseBase.ExecuteByValues("UPDATE " & objDatabaseBase.SQLWord(objDatabaseBase.SystemTable.cEDOC) & " SET Name = " & objDatabaseBase.ParameterName("p0") & _
         ", FileName = " & objDatabaseBase.ParameterName("p1") & ", FileExtension = " & objDatabaseBase.ParameterName("p2") & ", Size = " & objDatabaseBase.ParameterName("p3") & _
         ", SecurityID = " & objDatabaseBase.ParameterName("p4") & ", " & objDatabaseBase.SQLWord(objDatabaseBase.SystemField.cIMAGE) & " = " & objDatabaseBase.ParameterName("p5") & _
         " WHERE ID = " & objDatabaseBase.ParameterName("p6"), New Object() {strName, strFileName, IO.Path.GetExtension(strFileName).TrimStart("."c), arrBytes.Length, _
         If(intSecurityID > 0, CObj(intSecurityID), DBNull.Value), arrBytes, intEDOCID}, objTransaction)
    End Sub

End Class
