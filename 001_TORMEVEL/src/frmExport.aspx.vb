Imports System.Data
Imports System.Xml
Imports System.IO
Imports System.Web

Public Class frmExport
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' These numbers are what the ExportType query value must hold: 1 for XML, 2 for CSV.
    ''' </summary>
    Public Enum enumExportType
        XML = 1
        CSV = 2
    End Enum

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '// Variable Declaration 
        Dim objTable As TORMEVEL.clsTable
        Dim objView As TORMEVEL.clsView
        Dim colColumns As TORMEVEL.clsColumnDictionary
        Dim colHeader As TORMEVEL.clsColumnDictionary
        Dim objForm As TORMEVEL.clsForm
        Dim objDataObject As TORMEVEL.clsDataObject
        Dim objContainerControl As TORMEVEL.clsControl
        Dim objDataField As TORMEVEL.clsDataField
        Dim colSortColumns As New TORMEVEL.clsSortColumnDictionary
        Dim strOrderByClause As String
        Dim lngTableId As Long
        Dim lngViewId As Long
        Dim strExportType As String
        Dim objExpression As TORMEVEL.clsExpression
        Dim pstrColumnLineage As String = ""
        Dim strSession As String
        Dim strDataObjectSessionId As String

        Dim strTablelineage As String
        Dim pstrTableLineage As String

        '// Get the type of export e.g. XML or CSV. Default is CSV
        strExportType = Request.QueryString("ExportType") & vbNullString
        If strExportType = vbNullString Then
            ' The default is stored as the text "2", matching the CSV enum value.
            strExportType = frmExport.enumExportType.CSV
        End If

        '// Get the session id, used to pick up runtime search criteria
        strSession = Request.QueryString("SessionId")

        '// Get the Table Id or View Id

        lngTableId = CLng("0" & Request.QueryString("tableid"))
        lngViewId = CLng("0" & Request.QueryString("viewid"))

        '// Get the data object session
        strDataObjectSessionId = Request.QueryString("dataobjectsessionid")

        ' Default key when none is passed, e.g. tableid 15 gives "15_0_0_" plus the LIST form
        ' type, and viewid 7 gives "0_7_0_" plus the VIEWGRID form type.
        If strDataObjectSessionId = vbNullString Then
            If lngTableId > 0 Then
                strDataObjectSessionId = lngTableId.ToString() & "_0_0_" & CStr(gcFormTypes.LIST)
            Else
                strDataObjectSessionId = "0_" & lngViewId.ToString() & "_0_" & CStr(gcFormTypes.VIEWGRID)
            End If
        End If

        '// populate a clsSortColumn object from the custom html pop-up
        If Request.QueryString("order_by_column_id1") <> vbNullString Then
            Dim lngCount As Integer
            Dim pblnDescending As Boolean
            Dim plngTableViewId As Long

            '// Add the Sort Order Columns to the collection 
            For lngCount = 1 To gcMAX_SORT_ORDER_FIELDS

                If Request.QueryString("order_by_column_id" & lngCount) <> vbNullString Then
                    If Request.QueryString("order_by_column_options" & lngCount) <> vbNullString Then
                        pblnDescending = CBool(Request.QueryString("order_by_column_options" & lngCount))

                        '// Add the sort order column
                        colSortColumns.Add(Request.QueryString("order_by_column_id" & lngCount), CInt(lngCount), pblnDescending)
                    End If
                End If
            Next

            ' If both ids are 0, the id passed on stays 0 and the lineage stays Nothing.
            If lngTableId > 0 Then
                plngTableViewId = CLng(lngTableId)
                pstrTableLineage = CStr(lngTableId)
            ElseIf lngViewId > 0 Then
                plngTableViewId = CLng(lngViewId)
                pstrTableLineage = "0"
            End If

            '// Generate the Sql order by clause into. This will create a comma separated string of columns to be sorted
            strOrderByClause = GetSortOrderSql(colSortColumns, plngTableViewId, pstrTableLineage)
        End If
        '// since there is no sort order then generate our own sort order clause based on whats defined in the table
        If strOrderByClause = vbNullString Then

            '// Based on the TableId or ViewId, Get the table or view object from the Session 
            '// and add the columns to the appropriate column collection 

            If lngTableId > 0 Then
                '// Get the Table collection from the session object and 
                '// iterate thru the table collection to find the matching table object
                objTable = CType(Session(gesTables & lngTableId), TORMEVEL.clsTable)

                '// Get the column collection for this table
                colColumns = objTable.Columns

                '// Get the column collection for the OrderBy columns.
                colSortColumns = objTable.OrderBy.Columns

                '// Generate the Sql order by clause into. 
                strOrderByClause = GetSortOrderSql(colSortColumns, objTable.TableID, objTable.Lineage)

                Else
                ' This branch runs whenever tableid is 0, including when viewid is also 0.
                objView = CType(Session(gesViews & lngViewId), TORMEVEL.clsView)

                '// Get the column collection for this table
                colColumns = objView.Columns

                '// Get sort order columns for pre-defined View
                colSortColumns = objView.OrderBy.Columns

                '// Generate the Sql order by clause into. 
                strOrderByClause = GetSortOrderSql(colSortColumns, 0, CStr(objView.ViewId))
            End If
        End If

        '// Get the reference to the column collection
        colHeader = colColumns

        If strExportType = frmExport.enumExportType.CSV Then
            '// CSV does not need a header - the first line of data is the header
            colHeader = Nothing
        Else
            colHeader = colColumns
        End If

        '// Create a new data object to refer to the table data in the database
        objDataObject = New TORMEVEL.clsDataObject

        ' Get column objects for the chosen table
        If lngTableId > 0 Then
            strTablelineage = CStr(lngTableId)

            objContainerControl = New TORMEVEL.clsControl
            With objContainerControl
                .TableId = lngTableId
                .ColumnName = "id"
                .ColumnId = .Table.ColumnName("id").ColumnID
                .ColumnDisplayOnly = True
                .Disabled = False
            End With
        Else
            strTablelineage = "0"
            objForm = New TORMEVEL.clsForm
            objContainerControl = objForm
            With objContainerControl
                .TableId = 0
                .ColumnName = "id"
                .ColumnId = 0
                .ColumnDisplayOnly = False
                .Disabled = False
            End With
        End If

        '// Set the lookup column of the object to be the same as the visible column
        objDataField = New TORMEVEL.clsDataField
        With objDataField
            .LookupColumnId = 0
            .LookupTableId = 0
            .LookupControlType = 0
            .LookupColumnName = ""
            .LookupColumnDataType = 0
        End With

        '// Only show data on export if we have a filter object set
        If CSng(Session(gsessionPREFIX & gsessionEXPORT_LIST_DATA & strSession)) = 1 Then
            objDataField = New TORMEVEL.clsDataField
            objExpression = CType(Session(gsessionPREFIX & gsessionEXPORT_FILTER & strSession), TORMEVEL.clsExpression)
            objDataField.Expression = objExpression

            Dim objColumnCollection As TORMEVEL.clsDisplayColumnDictionary
            objColumnCollection = CType(Session(gsessionCOLUMNS), TORMEVEL.clsDisplayColumnDictionary)

            ' Each pass overwrites pstrColumnLineage, so only the last display column's id is
            ' passed on. A missing gsessionCOLUMNS entry makes For Each raise an error.
            For Each objDisplayColumn As TORMEVEL.clsDisplayColumn In objColumnCollection

                pstrColumnLineage = CStr(objDisplayColumn.ColumnId)

            Next
        End If

        '// Stream the data using the Dataobject.StreamData function that uses expression including search formulae in 
        '// conjunction with OrderBy and HideOnDisplay (so only column visible should be displayed in data stream)

        Dim blnSecurityFilterApplied As Boolean

        '// Clean the strings as we may have dodgy values
        pstrColumnLineage = pstrColumnLineage.Replace("'", "''")
        pstrColumnLineage = pstrColumnLineage.Replace(";", "")
        strTablelineage = strTablelineage.Replace("'", "''")
        strTablelineage = strTablelineage.Replace(";", "")

        objDataObject.DataObjectSessionId = strDataObjectSessionId

        ' The name combines the prefix, gcRST_CURRENT_ROW and the session key, e.g.
        ' "..._SessionId15_0_0_" plus the form type.
        Dim strRSTName As String = "rstExportView" & gcRST_CURRENT_ROW & "_SessionId" & CStr(strDataObjectSessionId)

        ' The return value is ignored, so the export continues whether or not streaming reported
        ' success.
        If objDataObject.StreamDataFromRecordset(lngTableId, _
         lngViewId, _
         CInt(1), _
         gobjLoggedOnUser, _
         strRSTName, _
         pstrColumnLineage, _
         strTablelineage, _
         gcFormTypes.REPORT, _
         strOrderByClause:=strOrderByClause _
         , blnSecurityFilterApplied:=blnSecurityFilterApplied _
         ) Then

        End If

        '// Get a second recordset to iterate thru
        Dim rstStream As ADODB.Recordset

        ' The recordset is taken from the data object before that reference is released.
        rstStream = objDataObject.DataRecordset
        objDataObject = Nothing

        Dim objStreamReader As StreamReader
        Dim strFileName As String

        Dim strCSV As String

        ' An ExportType other than 1 or 2 matches neither case, which leaves objStreamReader as
        ' Nothing and makes ReadToEnd raise an error.
        Select Case strExportType

            Case frmExport.enumExportType.CSV
                ' The whole CSV is built as one in-memory string before the recordset is closed.
                strCSV = TORMEVEL.Recordset.CsvFromRecordset(rstStream, True, True, True)
                ' Dispose of the recordset
                rstStream.Close()
                rstStream = Nothing

                objStreamReader = New StreamReader(TORMEVEL.StringToStream(strCSV))
                ' The yyyyMMddHHmmss format gives a 14-digit local timestamp, so the file name
                ' contains no spaces.
                strFileName = "csv_" & Format(Now(), "yyyyMMddHHmmss") & ".csv"

            Case frmExport.enumExportType.XML
                Dim strClosingColumnTagsXml As String
                Dim strColumnXsl As String

                strColumnXsl = TORMEVEL.Recordset.ConstructColumnTags(rstStream, strClosingColumnTagsXml)

                ' Do not close off the recordset - this will be closed by the CreateXmlStream process once reading the recordset.

                objStreamReader = New StreamReader(TORMEVEL.Recordset.CreateXmlStream(rstStream, "datarecord", strColumnXsl, strClosingColumnTagsXml))
                strFileName = "xml_" & Format(Now(), "yyyyMMddHHmmss") & ".xml"

        End Select

        Response.AppendHeader("Content-disposition", "attachment;filename=" & strFileName)
        Response.Write(objStreamReader.ReadToEnd)
        ' Response.End stops page processing so no page markup follows the file content.
        Response.End()
    End Sub

    Private Sub DatasetToCSVStream(ByVal pDataTable As DataTable, ByVal pStream As MemoryStream)
        '// Writes a data stream to the end of the data set 
    End Sub

End Class
