Option Explicit On

Imports System.Text
Imports System.Web
Imports System.Web.UI.WebControls

Public Class frmApiView
    Inherits clsPageBase

    Public Const cstr_COOKIENAME As String = "K1ApiView"
    Public Const cstr_ARG_TABLE As String = "TABLE"
    Public Const cstr_ARG_RECORDID As String = "RECORDID"
    Public Const cstr_ARG_EXTERNALID As String = "EXTERNALID"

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

    Protected WithEvents ltlDownloadObj As System.Web.UI.WebControls.Literal
    Protected WithEvents panDownloadSC As System.Web.UI.WebControls.Panel

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        Dim objProfile As clsProfile = CurrentProfile
        Dim objDatabaseBase As clsDatabaseBase = GetDatabaseObject()
        Dim objSecurity As CDatabase = objDatabaseBase
        Dim objTable As clsTable
        Dim objTableView As CTableView
        Dim objFieldView As CFieldView
        Dim strDatabaseName As String = String.Empty
        Dim intRecordID As Integer
        Dim strExternalID As String = String.Empty

        If ValidateQueryString(strDatabaseName, intRecordID, strExternalID) AndAlso (Not intRecordID = 0 OrElse Not strExternalID = String.Empty) Then
            If objSecurity.IsValidLicense() Then
                objTable = objDatabaseBase.GetTable(strDatabaseName)
                If objTable Is Nothing Then
                    WriteMessage(ErrorMessageType.cINVALID_TABLE)
                    Exit Sub
                End If
            Else
                WriteMessage(ErrorMessageType.cINVALID_LICENCE)
                Exit Sub
            End If

            If Not objTable.TableName Like "EDOC*" AndAlso CanViewRecord(objProfile, objTable, intRecordID) Then
                Dim objLoggingProfile As clsProfile = Nothing

                Dim pParameters As New List(Of QueryParameter)

                pParameters.Add(New QueryParameter(objTable.TableIDFieldName, intRecordID))

                'create the recordcache object (CBC) and populate it with the current record...
                Dim objRecordCache As CRecordCache = objDatabaseBase.GetRecordCache(objProfile, objTable)
                If objRecordCache Is Nothing Then Throw New ApplicationException("Couldn't instantiate clsRecordCache object." & vbNewLine & _
                    "Request.QueryString(""table"")=['" & Request.QueryString("table") & "']" & vbNewLine & _
                    "CommandText=['" & objProfile.GetSQLSelect(objTable.DatabaseTable) & "']")
                objRecordCache.SetParameters(pParameters)

                With objTable
                    objTableView = .TableViews(Request.QueryString(cCurrentView))

                    'quit if access is not valid, otherwise instantiate it
                    If objTableView Is Nothing Then Throw New ApplicationException("Access Denied")

                    objRecordCache.Filename = "RecordCard.aspx?t=" & .TableID & "&cView=" & objTableView.ViewID.ToString
                    objRecordCache.LoggingProfile = objLoggingProfile

                End With
                If ValidateRecordID(objRecordCache, intRecordID) Then
                    objRecordCache.Update()
                    If objRecordCache.RecordCount > 0 Then
                        Dim lngSecurityID As Int64 = CInt(objRecordCache.Item(0, objTable.SecurityFieldName))
                        'Bug Fix #9158: Added objUserProfile.UserGroupIDs to find View by Group
                        objFieldView = objTable.FieldViews(objRecordCache.Item(0, cCreatedBy), lngSecurityID, Request.QueryString(cCurrentView), objProfile.UserGroupIDs)

                        'objFieldView can be nothing if either (i) the recordview has no fields; or
                        '                                      (ii) the access to the table view for this record has been denied.

                        'quit if access is not valid, otherwise populate the field view...
                        If objFieldView Is Nothing Then Throw New ApplicationException("Access Denied")

                        'check we have permission to View this particular record

                        If Not IsNothing(lngSecurityID) And (objProfile.UserID = lngSecurityID Or objProfile.IsGroupMember(lngSecurityID) Or objProfile.HasPowerUserSwitch(objTable.TableID)) Then
                            'populate the fieldview object with the recordset...
                            objFieldView.Populate(objRecordCache, intRecordID)
                        Else
                            'quit if access is not valid, otherwise instantiate it
                            WriteMessage(ErrorMessageType.cNO_SECURITY)
                            Exit Sub
                        End If
                    Else
                        WriteMessage(" Please ensure the record has not been deleted or check whether you have permission to view it.")
                        Exit Sub
                    End If
                Else
                    'error already logged in the sub
                    Exit Sub
                End If

                ltlDownloadObj.Text = objFieldView.FormatForCrypt(Me)

            Else

                WriteMessage(ErrorMessageType.cNO_SECURITY)

            End If
        Else
            WriteMessage(ErrorMessageType.cINVALID_QUERY)

        End If

    End Sub

    Private Function WriteMessage(ByVal eMessageType As ErrorMessageType, Optional ByVal strReportMessage As String = Nothing)

        Select Case eMessageType

            Case ErrorMessageType.cNO_SECURITY
                WriteMessage("Your access rights to this table and record are not sufficient." & _
                          "<br>(ID:" & CurrentProfile.UserID & ", " & _
                          HttpUtility.HtmlEncode(Request.QueryString(cTable)) & ", " & _
                          HttpUtility.HtmlEncode(Request.QueryString(cExternalID)) & ")")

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

    Private Function CanViewRecord(ByVal objUserProfile As clsProfile, ByVal objTable As clsTable, ByVal intRecordID As Integer) As Boolean
        Dim objTableView As CTableView
        Dim objFieldView As CFieldView
        Dim objRecordCache As CRecordCache
        Dim objDatabaseBase As clsDatabaseBase = GetDatabaseObject()
        Dim objDatabase As CDatabase = objDatabaseBase
        Dim intSecurityID As Integer

        'Bug 11786: Ticket #1739
        If GetIntegerFromString(Request.QueryString(cCurrentview)) Is Nothing Then
            Request.QueryString(cCurrentview) = KP.ApiPublicView.ToString
            objTableView = objTable.GetFirstTableView(ActionType.cViewRecord, objUserProfile)
        Else
            objTableView = objTable.TableViews(Request.QueryString(cCurrentview))
        End If

        'quit if access is not valid, otherwise instantiate it
        If objTableView Is Nothing Then
            WriteMessage(ErrorMessageType.cINVALID_TABLE)
            Return False
        End If

        objRecordCache = New CRecordCache(objUserProfile, objTable)

        With objTable
            objRecordCache.LoggingProfile = Nothing
            objRecordCache.Filename = "RecordCard.aspx?t=" & .TableID & "&cView=" & objTableView.ViewID.ToString
        End With

        If ValidateRecordID(objRecordCache, intRecordID) Then
            intSecurityID = GetSecurityID(objTable, intRecordID)

            objRecordCache.Update()

            If objRecordCache.RecordCount > 0 Then
                'Bug Fix #9158: Added objUserProfile.UserGroupIDs to find View by Group
                objFieldView = objTable.FieldViews(objRecordCache.Item(0, cCreatedBy), intSecurityID, Request.QueryString(cCurrentView), objUserProfile.UserGroupIDs)
            End If

            If objFieldView Is Nothing OrElse Not (objUserProfile.UserID = intSecurityID OrElse objUserProfile.IsGroupMember(intSecurityID) OrElse objUserProfile.HasPowerUserSwitch(objTable.TableID)) Then
                Return False
            Else
                Return True
            End If

        Else
            'record is not in the recordcache, check if this table can be referenced through having used this table previously.
            '       For example, an event where the client table has
            '       added "lookup x from y where z is like the current tables contact" etc.

            If objRecordCache.HasAdditionalPermission Then
                'Bug Fix #9158: Added objUserProfile.UserGroupIDs to find View by Group
                objFieldView = objTable.FieldViews(Nothing, Nothing, Request.QueryString("cCurrentView"), objUserProfile.UserGroupIDs)
                If objFieldView Is Nothing Then
                    Return False
                Else
                    'expand the view to include the additional fields, so as to not need the expansion pane
                    objFieldView.ApplyUserAdditions()
                    objFieldView.Populate(objRecordCache, intRecordID)
                    Return True
                End If
            End If
        End If

    End Function

    Private Function FormatEDOC(ByVal objEDOC As clsEDOC, ByVal objUserProfile As clsProfile) As Object
        'This is currently not used. Just calling the FomatForCrypt function in CWebBase which is simple.
        Throw New System.Exception("Call the FormatForCrypt Function in CWebBase.")
    End Function

    Private Function ValidateQueryString(ByRef strDatabaseName As String, ByRef intRecordID As Integer, ByRef strExternalID As String) As Boolean
        If Request.QueryString(cTable) IsNot Nothing AndAlso Not Request.QueryString(cTable).ToLower Like "edoc*" Then
            strDatabaseName = Request.QueryString(cTable)
        Else
            Return False
        End If

        'record ID must be numeric
        Dim lngRecord As Int64? = GetIntegerFromString(Request.QueryString(cRecord))
        If lngRecord Is Nothing Then
            strExternalID = Request.QueryString(cExternalID)
            If strExternalID Is Nothing Then
                Return False
            End If
        Else
            intRecordID = CInt(lngRecord)
        End If

        Return True
    End Function

    Private Function GetCount(ByVal objProfile As clsProfile, ByVal objTable As clsTable, ByVal strField As String, ByVal strFilter As String) As Integer

        Dim intCount As Integer
        Dim objSQL As New StringBuilder
        Dim objCommand As Object
        Dim objDataReader As Object
        Dim objDBBase As clsDatabaseBase = HttpContext.Current.Cache(objProfile.Database.DatabaseCallAlias)

        With objSQL
            .Append("SELECT COUNT(")
            .Append(strField)
            .Append(") FROM ")
            .Append(objTable.DatabaseTable)

            If strFilter Is Nothing = False AndAlso strFilter <> "" Then
                .Append(" WHERE ")
                .Append(strFilter)
            End If
        End With

        Try
            objCommand = objDBBase.GetCommand(objSQL.ToString)
            objDataReader = objDBBase.Execute(objCommand, False)
            If objDBBase.IsWebDriver Then
                Dim objReader As System.Data.IDataReader = CType(objDataReader, System.Data.IDataReader)
                If Not objReader.IsClosed Then
                    objReader.Read()
                    intCount = CInt(objReader.GetValue(0))
                End If
                objReader.Close()
                objReader.Dispose()
            Else
                Dim objReader As Odbc.OdbcDataReader = CType(objDataReader, Odbc.OdbcDataReader)
                If Not objReader.IsClosed Then
                    objReader.Read()
                    intCount = CInt(objReader.GetValue(0))
                End If
                objReader.Close()
                objReader.Dispose()
            End If
        Catch
        End Try

        Return intCount

    End Function

    Private Function GetRecordID(ByVal objTable As clsTable, ByVal strExternalID As String, ByVal objProfile As clsProfile)
        Dim objDBBase As clsDatabaseBase = HttpContext.Current.Cache(objProfile.Database.DatabaseCallAlias)
        Dim recordid As Object

        If objDBBase.IsWebDriver Then
            recordid = objDBBase.ExecuteScalar("SELECT " & cFieldPrefix & objTable.TableID & "1 FROM " & objTable.DatabaseTable & _
                                                " WHERE " & cFieldPrefix & objTable.TableID & "370 = '" & Replace(strExternalID, "'", "''") & "'")
        Else
            recordid = objDBBase.ExecuteScalar("SELECT " & cFieldPrefix & objTable.TableID & "1 FROM " & objTable.DatabaseTable & _
                                                " WHERE " & cFieldPrefix & objTable.TableID & "370 = '" & Replace(strExternalID, "'", "''") & "'")

        End If
        Return recordid
    End Function

    Private Function GetSecurityID(ByVal objTable As clsTable, ByVal intRecordID As Integer) As Integer
        Return objTable.GetRecordSecurityID(intRecordID)
    End Function

    Private Shared Function GetTable(ByVal objDatabaseBase As clsDatabaseBase, ByRef strTableName As String) As clsTable
        Dim objTable As clsTable = Nothing
        Dim lngTableID As Int64
        If strTableName.Length = 6 Then
            If GetTableNameFromID(strTableName) IsNot Nothing Then
                lngTableID = CLng(strTableName)
            Else
                lngTableID = Nothing
            End If
            strTableName = GetTableNameFromID(lngTableID)
        Else
            lngTableID = GetTableIDFromName(strTableName)
        End If
        objTable = objDatabaseBase.GetTable(lngTableID)
        Return objTable
    End Function

    Private Function GetDatabaseObject() As clsDatabaseBase
        Return DirectCast(System.Web.HttpContext.Current.Cache(DatabaseSessionKey), clsDatabaseBase)
    End Function

End Class
