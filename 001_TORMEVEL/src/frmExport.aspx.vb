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
        Dim colColumns As TORMEVEL.clsFieldDictionary
        Dim colSortColumns As New TORMEVEL.clsSortObjCollection
        Dim strOrderByClause As String
        Dim lngTableId As Long
        Dim strExportType As String

        '// Get the type of export e.g. XML or CSV. Default is CSV
        strExportType = Request.QueryString("ExportType") & vbNullString
        If strExportType = vbNullString Then
            ' The default is stored as the text "2", matching the CSV enum value.
            strExportType = frmExport.enumExportType.CSV
        End If

        '// Get the Table Id

        lngTableId = CLng("0" & Request.QueryString("tableid"))

        '// Get the table from the application's tables, with its columns
        objTable = CType(Application("Tables"), TORMEVEL.clsTableDictionary).Item(CInt(lngTableId))
        colColumns = objTable.Fields

        '// populate a clsSortColumn object from the custom html pop-up
        If Request.QueryString("order_by_column_id1") <> vbNullString Then
            Dim intCount As Integer
            Dim pblnDescending As Boolean

            '// Add the Sort Order Columns to the collection 
            For intCount = 1 To kintSortLimit

                If Request.QueryString("order_by_column_id" & intCount) <> vbNullString Then
                    If Request.QueryString("order_by_column_options" & intCount) <> vbNullString Then
                        pblnDescending = CBool(Request.QueryString("order_by_column_options" & intCount))

                        '// Add the sort order column
                        colSortColumns.Add(New TORMEVEL.clsSortObj(colColumns.Item(CInt(Request.QueryString("order_by_column_id" & intCount))).Name, "", Nothing, intCount) With _
                         {.SortDirection = If(pblnDescending, ComponentModel.ListSortDirection.Descending, ComponentModel.ListSortDirection.Ascending)})
                    End If
                End If
            Next

            '// Generate the order by clause. This will create a comma separated string of columns to be sorted
            strOrderByClause = GetSortOrderSql(colSortColumns)
        End If

        '// The table's rows that the signed-in user may see, in the chosen order
        Dim dvStream As New DataView(TORMEVEL.clsDatabaseBase.GetSecureDataTable(objTable, CType(Session(gcsSESSION_PROFILE), TORMEVEL.clsProfile), Nothing))
        dvStream.Sort = strOrderByClause
        Dim dtStream As DataTable = dvStream.ToTable("datarecord")

        Dim objStreamReader As StreamReader
        Dim strFileName As String

        ' An ExportType other than 1 or 2 matches neither case, which leaves objStreamReader as
        ' Nothing and makes ReadToEnd raise an error.
        Select Case strExportType

            Case frmExport.enumExportType.CSV
                ' CSV does not need a header - the first line of data is the header
                Dim objCSV As New MemoryStream
                DatasetToCSVStream(dtStream, objCSV)

                objStreamReader = New StreamReader(objCSV)
                ' The yyyyMMddHHmmss format gives a 14-digit local timestamp, so the file name
                ' contains no spaces.
                strFileName = "csv_" & Format(Now(), "yyyyMMddHHmmss") & ".csv"

            Case frmExport.enumExportType.XML
                ' Each record is one datarecord element.
                Dim objXML As New MemoryStream
                dtStream.WriteXml(objXML)
                objXML.Position = 0

                objStreamReader = New StreamReader(objXML)
                strFileName = "xml_" & Format(Now(), "yyyyMMddHHmmss") & ".xml"

        End Select

        Response.AppendHeader("Content-disposition", "attachment;filename=" & strFileName)
        Response.Write(objStreamReader.ReadToEnd)
        ' Response.End stops page processing so no page markup follows the file content.
        Response.End()
    End Sub

    ''' <summary>The ORDER BY list of the sort columns in the order they were added, e.g. "[Name] DESC,[ID]".</summary>
    Private Function GetSortOrderSql(ByVal colSortColumns As TORMEVEL.clsSortObjCollection) As String
        Dim strOrderBy As String = ""
        For Each objSort As TORMEVEL.clsSortObj In colSortColumns
            gobjDatabase.AppendToCommaString(strOrderBy, "[" & objSort.Field & "]" & If(objSort.SortDirection = ComponentModel.ListSortDirection.Descending, " DESC", ""))
        Next
        Return strOrderBy
    End Function

    Private Sub DatasetToCSVStream(ByVal pDataTable As DataTable, ByVal pStream As MemoryStream)
        '// Writes the data set to the stream as CSV: the column names on the first line, then one line per row; every value is quoted
        '// with its quotes doubled. The stream is left at its start for reading.
        Dim objWriter As New StreamWriter(pStream)
        Dim objRow As DataRow

        objWriter.WriteLine(String.Join(",", pDataTable.Columns.Cast(Of DataColumn)().Select(Function(c) CsvValue(c.ColumnName))))
        For Each objRow In pDataTable.Rows
            objWriter.WriteLine(String.Join(",", objRow.ItemArray.Select(Function(o) CsvValue(Convert.ToString(o, System.Globalization.CultureInfo.InvariantCulture)))))
        Next
        objWriter.Flush()
        pStream.Position = 0
    End Sub

    Private Shared Function CsvValue(ByVal strValue As String) As String
        Return """" & strValue.Replace("""", """""") & """"
    End Function

End Class
