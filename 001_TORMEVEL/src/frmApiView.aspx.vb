Option Explicit On

Imports System.Text
Imports System.Web
Imports System.Web.UI.WebControls

Public Class frmApiView
    Inherits clsPageBase

    Public Const cstr_COOKIENAME As String = "K1ApiView"
    ''' <summary>
    ''' Query-string keys read by ValidateQueryString: TABLE names the table, RECORDID gives a
    ''' numeric record ID, and EXTERNALID gives the external key used when RECORDID does not parse
    ''' as an integer.
    ''' </summary>
    Public Const cstr_ARG_TABLE As String = "TABLE"
    Public Const cstr_ARG_RECORDID As String = "RECORDID"
    Public Const cstr_ARG_EXTERNALID As String = "EXTERNALID"

    ''' <summary>
    ''' Selects the fixed error text in WriteMessage; cUNKNOWN, like any value without its own case,
    ''' falls through to the caller's report message.
    ''' </summary>
    Private Enum ErrorMessageType
        cUNKNOWN = 0
        cNO_SECURITY = 1
        cINVALID_TABLE = 2
        cINVALID_QUERY = 3
        cINVALID_LICENCE = 4
    End Enum

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Receives all output of the page, either the formatted record or an error page, and each
    ''' assignment replaces the previous text.
    ''' </summary>
    Protected WithEvents ltlDownloadObj As System.Web.UI.WebControls.Literal
    Protected WithEvents panDownloadSC As System.Web.UI.WebControls.Panel

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Checks run in order: query string, licence, table, external ID resolution, view rights, then
    ''' the record read. Each failing step writes one message and stops.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        Dim objProfile As clsProfile = Me.Profile
        Dim objDatabaseBase As clsDatabaseBase = GetDatabaseObject()
        Dim objTable As clsTable
        Dim strDatabaseName As String = String.Empty
        Dim intRecordID As Integer
        Dim strExternalID As String = String.Empty

        ' A record must be named. Either RECORDID parsed to a non-zero value, or an external ID
        ' was supplied. For example, RECORDID=0 with no EXTERNALID fails here and reports an
        ' invalid query.
        If ValidateQueryString(strDatabaseName, intRecordID, strExternalID) AndAlso (Not intRecordID = 0 OrElse Not strExternalID = String.Empty) Then
            ' The interface is licensed for this database when the application holds the licence
            ' read for it.
            If Application(clsSystemLicenceInfo.cK1) IsNot Nothing Then
                ' Page_Load treats a Nothing result as an unknown table.
                objTable = GetTable(objDatabaseBase, strDatabaseName)
                If objTable Is Nothing Then
                    WriteMessage(ErrorMessageType.cINVALID_TABLE)
                    Exit Sub
                End If
            Else
                WriteMessage(ErrorMessageType.cINVALID_LICENCE)
                Exit Sub
            End If

            ' A record named by its external ID is looked up by it.
            If intRecordID = 0 Then intRecordID = GetRecordID(objTable, strExternalID, objProfile)

            ' The resolved table's own name is checked for the EDOC prefix, as well as the
            ' requested text. GetTable may match by ID, so the two can differ. CanViewRecord reads
            ' the record once for its security ID, and the record is read again below for display.
            If Not objTable.Name Like "EDOC*" AndAlso CanViewRecord(objProfile, objTable, intRecordID) Then

                'get the current record...
                Dim dtRecord As DataTable = objDatabaseBase.GetItem(objTable.Name, intRecordID)
                ' No rows means the ID did not match. This includes an external ID that resolved
                ' to 0.
                If dtRecord.Rows.Count > 0 Then
                    ' Only the first returned row is shown.
                    ltlDownloadObj.Text = FormatRecord(dtRecord.Rows(0))
                Else
                    WriteMessage(" Please ensure the record has not been deleted or check whether you have permission to view it.")
                    Exit Sub
                End If

            Else

                WriteMessage(ErrorMessageType.cNO_SECURITY)

            End If
        Else
            WriteMessage(ErrorMessageType.cINVALID_QUERY)

        End If

    End Sub

    ''' <summary>
    ''' Turns an error kind into text and passes it to the string overload. Only the Case Else path
    ''' uses strReportMessage.
    ''' </summary>
    Private Function WriteMessage(ByVal eMessageType As ErrorMessageType, Optional ByVal strReportMessage As String = Nothing)

        Select Case eMessageType

            Case ErrorMessageType.cNO_SECURITY
                ' Query values are HTML-encoded before they are echoed back. Only the external ID
                ' is shown, so it is blank when the record was named by RECORDID.
                WriteMessage("Your access rights to this table and record are not sufficient." & _
                          "<br>(ID:" & Me.Profile.ID & ", " & _
                          HttpUtility.HtmlEncode(Request.QueryString(cstr_ARG_TABLE)) & ", " & _
                          HttpUtility.HtmlEncode(Request.QueryString(cstr_ARG_EXTERNALID)) & ")")

            Case ErrorMessageType.cINVALID_LICENCE
                WriteMessage("The Application programming interface is not valid for this database.")

            Case ErrorMessageType.cINVALID_TABLE
                WriteMessage("The table requested is not valid for this database.")

            Case ErrorMessageType.cINVALID_QUERY
                WriteMessage("The query requested is not valid.")

            Case Else
                WriteMessage(strReportMessage)

        End Select

    End Function

    ''' <summary>
    ''' Wraps the text in a small HTML page with a red banner. The text is inserted as given, so
    ''' callers must pass markup-ready text.
    ''' </summary>
    Private Function WriteMessage(ByVal strMessage As String)
        ltlDownloadObj.Text = "<html>" & _
                                    "<body style=""font-family:Arial;board-color:red;border-width:1;"">" & _
                                        "<table width=""100%"" style=""background-color:red;color:white;""><tr><td>" & _
                                            "An Error has occured." & _
                                        "</td></tr></table>" & _
                                        "<table width=""100%""><tr><td>" & _
                                             strMessage & _
                                        "</td></tr></table>" & _
                                    "</body>" & _
                                "</html>"
    End Function

    ''' <summary>
    ''' Whether the profile may view the record: it is the record's owner (the record's security ID is
    ''' the profile's ID), a member of the security group it names, or has access to the table.
    ''' </summary>
    Private Function CanViewRecord(ByVal objUserProfile As clsProfile, ByVal objTable As clsTable, ByVal intRecordID As Integer) As Boolean
        ' A missing record or absent SecurityID gives 0. In that case the owner and group tests
        ' only match a profile or group whose ID is 0, and otherwise table access decides.
        Dim intSecurityID As Integer = GetSecurityID(objTable, intRecordID)

        ' Any one test is enough. For example, a record with SecurityID 42 is visible to profile 7
        ' when that profile's group has ID 42.
        Return objUserProfile.ID = intSecurityID _
         OrElse (objUserProfile.SecurityGroup IsNot Nothing AndAlso objUserProfile.SecurityGroup.ID = intSecurityID) _
         OrElse objUserProfile.HasAccess(objTable.SecurityID)

    End Function

    ''' <summary>The record's fields as a table of names and values.</summary>
    Private Function FormatRecord(ByVal objDR As DataRow) As String
        ' Writes one row per column, with the column name as the header and the value as the cell.
        ' Both are HTML-encoded, and DBNull values become empty text through Convert.ToString.
        Dim objHTML As New StringBuilder("<table>")
        For Each objColumn As DataColumn In objDR.Table.Columns
            objHTML.Append("<tr><th>" & HttpUtility.HtmlEncode(objColumn.ColumnName) & "</th><td>" & HttpUtility.HtmlEncode(Convert.ToString(objDR(objColumn))) & "</td></tr>")
        Next
        Return objHTML.Append("</table>").ToString
    End Function


    Private Function FormatEDOC(ByVal objEDOC As clsEDOC, ByVal objUserProfile As clsProfile) As Object
        'This is currently not used. Just calling the FomatForCrypt function in CWebBase which is simple.
        Throw New System.Exception("Call the FormatForCrypt Function in CWebBase.")
    End Function

    ''' <summary>
    ''' Fills the ByRef outputs and returns False when TABLE is missing or starts with "edoc" in any
    ''' letter case. When RECORDID is absent or not numeric, EXTERNALID must be present. For
    ''' example, TABLE=Contacts&amp;RECORDID=abc&amp;EXTERNALID=X1 leaves intRecordID at 0 and sets
    ''' strExternalID to "X1".
    ''' </summary>
    Private Function ValidateQueryString(ByRef strDatabaseName As String, ByRef intRecordID As Integer, ByRef strExternalID As String) As Boolean
        If Request.QueryString(cstr_ARG_TABLE) IsNot Nothing AndAlso Not Request.QueryString(cstr_ARG_TABLE).ToLower Like "edoc*" Then
            strDatabaseName = Request.QueryString(cstr_ARG_TABLE)
        Else
            Return False
        End If

        Dim intRecord As Integer
        ' TryParse also returns False for a missing key, so a request without RECORDID takes the
        ' external ID path. An empty EXTERNALID still passes here but is rejected in Page_Load.
        If Not Integer.TryParse(Request.QueryString(cstr_ARG_RECORDID), intRecord) Then
            strExternalID = Request.QueryString(cstr_ARG_EXTERNALID)
            If strExternalID Is Nothing Then
                Return False
            End If
        Else
            intRecordID = intRecord
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds SELECT COUNT(field) FROM table, adding a WHERE clause only when the filter is
    ''' non-empty.
    ''' </summary>
    Private Function GetCount(ByVal objProfile As clsProfile, ByVal objTable As clsTable, ByVal strField As String, ByVal strFilter As String) As Integer

        Dim intCount As Integer
        Dim objSQL As New StringBuilder
        Dim objDBBase As clsDatabaseBase = GetDatabaseObject()

        With objSQL
            .Append("SELECT COUNT(")
            .Append(strField)
            .Append(") FROM ")
            .Append(objTable.Name)

            If strFilter Is Nothing = False AndAlso strFilter <> "" Then
                .Append(" WHERE ")
                .Append(strFilter)
            End If
        End With

        ' Any failure leaves the count at 0, so the caller cannot tell an error from an empty
        ' result.
        Try
            intCount = objDBBase.ExecuteScalar(objSQL.ToString)
        Catch
        End Try

        Return intCount

    End Function

    ''' <summary>
    ''' Single quotes in the external ID are doubled so the value stays inside the SQL string
    ''' literal. The scalar is converted to Integer on return.
    ''' </summary>
    Private Function GetRecordID(ByVal objTable As clsTable, ByVal strExternalID As String, ByVal objProfile As clsProfile) As Integer
        Dim objDBBase As clsDatabaseBase = GetDatabaseObject()

        Return objDBBase.ExecuteScalar("SELECT ID FROM [" & objTable.Name & "]" & _
                                            " WHERE ExternalID = '" & Replace(strExternalID, "'", "''") & "'")
    End Function

    ''' <summary>
    ''' Returns 0 when no record exists. Otherwise it returns the SecurityID column, with 0 passed
    ''' to DataRowValue as the fallback.
    ''' </summary>
    Private Function GetSecurityID(ByVal objTable As clsTable, ByVal intRecordID As Integer) As Integer
        Dim dtRecord As DataTable = GetDatabaseObject().GetItem(objTable.Name, intRecordID)
        If dtRecord.Rows.Count = 0 Then Return 0
        Return CInt(clsDatabaseBase.DataRowValue(dtRecord.Rows(0), "SecurityID", 0))
    End Function

    ''' <summary>The table with the given ID (given as text) or name.</summary>
    Private Shared Function GetTable(ByVal objDatabaseBase As clsDatabaseBase, ByRef strTableName As String) As clsTable
        ' Looks the table up in the application-wide "Tables" dictionary rather than through the
        ' database object.
        Return CType(HttpContext.Current.Application("Tables"), clsTableDictionary).Item(strTableName)
    End Function

    ''' <summary>
    ''' Every helper goes through this method, so they all share the one gobjDatabase object.
    ''' </summary>
    Private Function GetDatabaseObject() As clsDatabaseBase
        Return gobjDatabase
    End Function

End Class
