Option Explicit On
Option Strict On

Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Web
Imports System.Web.Caching
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports TORMEVEL.WebService.clsDBConstants
Imports TORMEVEL.WebService.clsGlobalFunctions
Imports Microsoft.Win32
Imports WindowsApplication1.clsMsgHandlerMessages
Imports Microsoft.Web.Services2
Imports Microsoft.Web.Services2.Security
Imports Microsoft.Web.Services2.Security.Tokens
Imports System.Xml
Imports System.Security.Cryptography

Namespace WebService

	''' <summary>
	''' Base class for the ASMX services here. DRM and ErrorReporter inherit from it, so they also
	''' expose each public WebMethod declared in it. A signature change here changes the SOAP
	''' contract of every derived service at once.
	''' </summary>
	Public Class clsWebServiceBase
		Inherits System.Web.Services.WebService

		''' <summary>
		''' Client names for the dictionary built in GetValidClients. Values are lower case and some
		''' contain spaces. Treat them as fixed identifiers, not display text: a changed value no
		''' longer equals the text it was meant to match.
		''' </summary>
		Public Class WebServiceClients
			Public Const cBUTTON As String = "button"
			Public Const cSCAN As String = "scan"
			Public Const cDRM As String = "drm"
			Public Const cTACIT As String = "tacit"
			Public Const cGEM As String = "gem"

            ''' <summary>
            ''' The capture entries do not share one prefix: two start "reccapture" and the queue
            ''' processor starts "capture". Keep each value exactly as written.
            ''' </summary>
            Public Const cCAPTURE_AGENT As String = "reccapture agent"
            Public Const cCAPTURE_CONFIGTOOL As String = "reccapture configtool"
            Public Const cCAPTURE_QUEUE_PROCESSOR As String = "capture queue processor"

        End Class

#Region " Web Service Designer Generated Code "

		''' <summary>
		''' ASP.NET creates a new service instance for each request and needs this public
		''' parameterless constructor to do so.
		''' </summary>
		Public Sub New()
			MyBase.New()
			m_blnStrict = ConfiguredStrict()
			Boolean.TryParse(ConfigurationManager.AppSettings("ConcurrentUsers"), m_blnUseConcurrentUsers)
		End Sub

        'Required by the Web Service Designer
        'NOTE: The following procedure is required by the Web Service Designer
        'It can be modified using the Web Service Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        End Sub

        'Required by the Web Service Designer
        Private components As IContainer

        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        End Sub

#End Region

        '********************************************************************
        'strict mode is set in web.config with the <webservice strict=true/false> entry.<br>
        '<br>
        'Max Value: True/False<br>
        'Min Value: n/a<br>
        'Default Value: false<br>
        'Type: Boolean<br>
        '*******************************************************************
		Protected m_blnStrict As Boolean

		''' <summary>The fault a web method answers when Validate refuses its request.</summary>
		Protected Const cstrNOT_VALIDATED As String = "The request could not be validated: it must be signed by a known user and sent by a known client."
		Protected Const cstrNO_TABLE_ACCESS As String = "The table does not exist or the profile has no access to it."

		'**********************************************************************
		' For XP applications we will restrict logins to user profiles.
		' This flag is set in the web.config file as  "ConcurrentUsers"
		'**********************************************************************                
        Protected m_blnUseConcurrentUsers As Boolean

        ''' <summary>
        ''' Wraps the strict mode held in m_blnStrict. Where it is configured and its default of
        ''' False are described above that field.
        ''' </summary>
        Protected Property Strict() As Boolean
            Get
                Return m_blnStrict
            End Get
            Set(ByVal Value As Boolean)
                m_blnStrict = Value
            End Set
        End Property

        '*******************************************************
        'use to add client names to client dictionary
        '*******************************************************
        Protected Overridable Function GetValidClients() As clsClientDictionary
            Dim colClients As New clsClientDictionary
            For Each objField As Reflection.FieldInfo In GetType(WebServiceClients).GetFields()
                colClients.Add(CStr(objField.GetValue(Nothing)))
            Next
            Return colClients
        End Function

		'automatically called at end of logon procedure
		'this allows inheriting classes to create their
		'own collection of UserProfiles
		Protected Overridable Sub InitialiseMembers()
		End Sub              
        
#Region "Common WebServices"

        '**********************************************************************
        'Used to get an integer that represents the underlying database type.
        '**********************************************************************
        <WebMethod(enableSession:=True)> _
        Public Function GET_DATABASE_TYPE() As Integer
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Return CInt(GetDatabaseObject().DatabaseType)
        End Function

        '**********************************************************************
        'Used to get the ODBC Connection String for the underlying
        'third party database that holds TORMEVEL data.
        '**********************************************************************
        <WebMethod(enableSession:=True)> _
        Public Function GET_DATABASE_INFO(ByRef strServer As String, ByRef strDatabase As String) As String
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
            objDatabase.GetDatabaseInfo(strServer, strDatabase)
            Return objDatabase.ConnectionString
        End Function

        '*****************************************************************
        '   Checks if given user has general access to specified table
        '   - Does not check individual DBMethods
        '*****************************************************************
        <WebMethod(enableSession:=True)> _
        Public Function HAS_TABLE_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String) As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Return HasTableAccess(intProfileID, strTableName)
        End Function

        '*****************************************************************
        '   Checks if given user has access to specified method
        '   - Does not check general table access
        '*****************************************************************
        <WebMethod(enableSession:=True)> _
        Public Function HAS_TABLEMETHOD_ACCESS(ByVal intProfileID As Integer, _
                ByVal strTableName As String, _
                ByVal eMethod As clsDBConstants.Methods) As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Return HasTableMethodAccess(GetUserProfile_byID(intProfileID), strTableName, eMethod)
        End Function

        ''' <summary>
        ''' ErrorReporter declares no methods of its own, so this inherited method is how its
        ''' clients send a report. The stack trace arrives as free text and may be long or empty.
        ''' </summary>
        <WebMethod(enableSession:=True)> _
        Public Function REPORT_ERROR(ByVal strProgramName As String,
                ByVal strFunctionName As String,
                ByVal strErrorMessage As String,
                ByVal strStackTrace As String) As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
            With objDatabase.SystemField
                objDatabase.ExecuteByValues("INSERT INTO " & objDatabase.SQLWord(objDatabase.SystemTable.cERROR) & " (" & _
                 objDatabase.SQLWord(.cERRORDATE) & ", " & objDatabase.SQLWord(.cERROR) & ", " & objDatabase.SQLWord(.cOCCURREDIN) & ", " & _
                 objDatabase.SQLWord(.cSTACKTRACE) & ", " & objDatabase.SQLWord(.cCREATEDBYAPPLICATION) & ") VALUES (" & _
                 objDatabase.ParameterName("p0") & ", " & objDatabase.ParameterName("p1") & ", " & objDatabase.ParameterName("p2") & ", " & _
                 objDatabase.ParameterName("p3") & ", " & objDatabase.ParameterName("p4") & ")", _
                 New Object() {Date.Now, strErrorMessage, strFunctionName, strStackTrace, strProgramName}, Nothing)
            End With
            Return True
        End Function

        ''' <summary>
        ''' The percentage and order date arrive as strings. Nothing in the signature guarantees
        ''' that they parse as a number or a date.
        ''' </summary>
        <WebMethod(enableSession:=True)> _
        Public Function RECCAPTURE_EMAIL_WARNING(ByVal strPercentage As String, ByVal intDocsLastPurchased As Integer, ByVal strOrderDate As String, ByVal intDocsRemaining As Integer, ByVal strCustomerNumber As String) As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim strMessage As String = ""
            Dim objProfile As clsProfile = GetUserProfile()
            ' The warning belongs to the RecCapture licence: without one it is not sent.
            If Not CheckLicense(objProfile, clsSystemLicenceInfo.cRECCAPTURE, WebServiceClients.cCAPTURE_QUEUE_PROCESSOR, strMessage) Then Return False
            Using objMail As New System.Net.Mail.MailMessage()
                objMail.To.Add(GetK1Configuration().AdminEmail)
                objMail.Subject = "RecCapture: " & strPercentage & "% of the documents used"
                objMail.Body = "Customer " & strCustomerNumber & ": " & intDocsRemaining.ToString & " of the " & intDocsLastPurchased.ToString & _
                 " documents bought on " & strOrderDate & " remain."
                Using objSmtp As New System.Net.Mail.SmtpClient()
                    objSmtp.Send(objMail)
                End Using
            End Using
            Return True
        End Function

        ''' <summary>
        ''' strErrorMessage is ByRef. ASMX treats ByRef parameters as in/out, so the text goes back
        ''' to the caller in the SOAP response next to the Boolean result. The same applies to every
        ''' ByRef parameter in these services.
        ''' </summary>
        <WebMethod(enableSession:=True)> _
        Public Function CAN_WORK_WITH_K1(ByVal strK1Version As String, _
                                            ByVal dblDBVersion As Double, _
                                            ByRef strErrorMessage As String) As Boolean

            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim strServerVersion As String = GetType(clsWebServiceBase).Assembly.GetName().Version.ToString
            Dim intDBVersion As Integer = GetDatabaseObject().GetDatabaseVersion(Nothing)
            If CompareVersions(strK1Version, strServerVersion) < 0 Then
                strErrorMessage = "Version " & strK1Version & " is older than the server's version " & strServerVersion & "."
                Return False
            End If
            If dblDBVersion <> intDBVersion Then
                strErrorMessage = "Database version " & dblDBVersion.ToString & " does not match the database's version " & intDBVersion.ToString & "."
                Return False
            End If
            Return True
        End Function        

        '''<summary>
        ''' Checks if the specified table has dependant types
        '''</summary> 
        <WebMethod(enableSession:=True)> _
        Public Function IS_TABLE_TYPE_DEPENDENT(ByVal strTableName As String, _
                    ByRef strErrorMessage As String) As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objTable As clsTable = GetTable_byName(strTableName)
            If objTable Is Nothing Then
                strErrorMessage = "There is no table " & strTableName & "."
                Return False
            End If
            Return objTable.IsTypeDependent
        End Function

        '''<summary>
        ''' return the fields for a given table from the tables collection.
        ''' eg "DIARY_FIELDS" etc.
        '''</summary> 
        <WebMethod(enableSession:=True)> _
        Public Function GET_TABLE_FIELDS(ByVal strTableName As String, ByVal intUserProfileID As Integer) As ArrayList
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Return GetTableFields(GetTable_byName(strTableName), GetUserProfile_byID(intUserProfileID))
        End Function

        '''<summary>
        ''' return securities list, as ds and ModuleID
        '''</summary> 
        Private Sub GetSecurities(ByVal objUserProfile As clsProfile, ByRef strNominatedSecurity As String, ByRef objDS As DataSet)
            Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
            Dim dtSecurities As DataTable = objDatabase.GetList(objDatabase.SystemTable.cSECURITY, "", 0)
            For Each objDR As DataRow In dtSecurities.Select()
                If Not objUserProfile.HasAccess(CInt(objDR("ID"))) Then dtSecurities.Rows.Remove(objDR)
            Next
            dtSecurities.TableName = objDatabase.SystemTable.cSECURITY
            objDS = New DataSet
            objDS.Tables.Add(dtSecurities)
            strNominatedSecurity = CStr(IfNull(GetFieldValue(objDatabase.SystemTable.cUSERPROFILE, objDatabase.SystemField.cNOMINATEDSECURITYID, objUserProfile.ID), ""))
        End Sub

        ''' <summary>
        ''' SOAP cannot tell overloads apart by parameter types, so each overloaded web method needs
        ''' its own MessageName. Clients call "GET_SECURITIES1" and "GET_SECURITIES2" by those
        ''' names, so renaming either one breaks existing callers.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GET_SECURITIES1")> _
        Public Function GET_SECURITIES(ByRef strNomiatedSecurity As String) As DataSet
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objDS As DataSet = Nothing
            GetSecurities(GetUserProfile(), strNomiatedSecurity, objDS)
            Return objDS
        End Function

        ''' <summary>
        ''' Overload for an explicit profile ID. strNominatedSecurity is ByRef, so a value set on
        ''' the server is returned to the caller.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GET_SECURITIES2")> _
        Public Function GET_SECURITIES(ByVal intProfileID As Integer, ByRef strNominatedSecurity As String) As DataSet
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objDS As DataSet = Nothing
            GetSecurities(GetUserProfile_byID(intProfileID), strNominatedSecurity, objDS)
            Return objDS
        End Function

        '<summary>
        ' Retrieve information about this field
        '</summary>
        <WebMethod(enableSession:=True)> _
        Public Function GET_FIELD_INFO(ByVal strTableName As String, ByVal strFieldName As String, ByVal intTypeID As Integer, ByVal intUserProfileID As Integer) As String()
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objTable As clsTable = GetTable_byName(strTableName)
            ' Only a field the profile may see is described: its name, caption, data type,
            ' length, scale and whether it is mandatory.
            If objTable Is Nothing OrElse Not GetTableFields(objTable, GetUserProfile_byID(intUserProfileID)).Contains(strFieldName) Then Return Nothing
            Dim objField As clsField = objTable.Fields(strFieldName)
            Return New String() {objField.Name, objField.CaptionText, CInt(objField.DataType).ToString, objField.Length.ToString, _
             objField.Scale.ToString, objField.IsMandatory.ToString}
        End Function

        ''' <summary>
        ''' enableSession makes the ASP.NET session available to this call. ASP.NET serialises
        ''' requests that share one read/write session, so a slow call holds back others from the
        ''' same client session.
        ''' </summary>
        <WebMethod(enableSession:=True)> _
        Public Function TEST_CONNECTION() As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
            Try
                objDatabase.TestConnection(objDatabase.ConnectionString)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Unlike the common methods above, the ISYS methods do not enable session state. Nothing
        ''' here may depend on values stored in the session. The index directory is whatever path
        ''' the caller sends.
        ''' </summary>
        <WebMethod()> _
        Public Function ISYSSearchDocument(ByVal strIndexDirectory As String, ByVal strID As String, ByVal strCriteria As String) As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim blnExceeded As Boolean
            Return New ISYS.ISYSAsp With {.IndexDirectory = strIndexDirectory}.Search(strCriteria, blnExceeded).Contains(strID)
        End Function

        ''' <summary>
        ''' Also runs without session state, on the caller-supplied index directory.
        ''' </summary>
        <WebMethod()> _
        Public Function UpdateISYSIndex(ByVal strIndexDirectory As String) As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Return New ISYS.ISYSAsp With {.IndexDirectory = strIndexDirectory}.UpdateIndex(False)
        End Function

        ''' <summary>
        ''' Also runs without session state, on the caller-supplied index directory.
        ''' </summary>
        <WebMethod()> _
        Public Function ReindexISYSIndex(ByVal strIndexDirectory As String) As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Return New ISYS.ISYSAsp With {.IndexDirectory = strIndexDirectory}.UpdateIndex(True)
        End Function

        '''<summary>
        ''' Return a list of records in a given table
        '''</summary> 
        <WebMethod(enableSession:=True)> _
        Public Function GET_LIST(ByVal strTableName As String, ByVal intProfileID As Integer) As DataSet
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim strErrorMsg As String = ""
            Dim objDS As DataSet = GetRecords(strTableName, intProfileID, Nothing, Nothing, strErrorMsg)
            If objDS Is Nothing Then Throw New SoapException(strErrorMsg, SoapException.ClientFaultCode)
            Return objDS
        End Function

        '''<summary>
        ''' Return the number of records that would be returned for given
        ''' selection parameters. (prior to getting a page of records)
        '''</summary> 
        <WebMethod(enableSession:=True)> _
        Public Function GET_COUNT(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer) As Integer
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim intFirstRow As Integer = 0
            Dim strSort As String = ""
            ' The records of the selection from the given one on, in the direction asked.
            Dim objDS As DataSet = GetPageDS(strTableName, intProfileID, strSearchField, blnForward, Integer.MaxValue, 0, intFirstRow, strFilterValue, intRecordID, strSort, False, False)
            Return objDS.Tables(0).Rows.Count
        End Function

        '''<summary>
        ''' Return a page of records in a given table
        '''</summary> 
        Private Function GetPageDS(ByVal strTableName As String, _
                                    ByVal intProfileID As Integer, _
                                    ByVal strSearchField As String, _
                                    ByVal blnForward As Boolean, _
                                    ByVal intPageSize As Integer, _
                                    ByVal intRecordCount As Integer, _
                                    ByRef intFirstRow As Integer, _
                                    ByVal strFilterValue As String, _
                                    ByVal intRecordID As Integer, _
                                    ByRef strSort As String, _
                                    ByVal blnSortDate As Boolean, _
                                    ByVal blnEqualTo As Boolean) As DataSet
            If Not HasTableAccess(intProfileID, strTableName) Then Throw New SoapException(cstrNO_TABLE_ACCESS, SoapException.ClientFaultCode)
            ' The whole selection in its sort order; the page is cut from it: after the record
            ' intRecordID going forward, before it going back; without a record, from
            ' intFirstRow going forward and at the end of the intRecordCount records going back.
            Dim objSelectInfo As clsSelectInfo = GetSelectionInfo(GetTable_byName(strTableName), intProfileID, strSearchField, blnForward, 0, _
             clsSelectInfo.enumSelectType.PAGE, strFilterValue, intRecordID, blnSortDate)
            objSelectInfo.EqualTo = blnEqualTo
            Dim dtRows As DataTable = clsDatabaseBase.GetSecureDataTable(objSelectInfo)
            Dim intIndex As Integer = -1
            If intRecordID > 0 Then
                For intLoop As Integer = 0 To dtRows.Rows.Count - 1
                    If CInt(dtRows.Rows(intLoop)("ID")) = intRecordID Then intIndex = intLoop
                Next
            End If
            Dim intEnd As Integer
            If intIndex >= 0 Then
                intFirstRow = If(blnForward, intIndex + 1, Math.Max(0, intIndex - intPageSize))
                intEnd = If(blnForward, CInt(Math.Min(CLng(intFirstRow) + intPageSize, dtRows.Rows.Count)), intIndex)
            Else
                If Not blnForward Then intFirstRow = Math.Max(0, Math.Min(intRecordCount, dtRows.Rows.Count) - intPageSize)
                intFirstRow = Math.Max(0, Math.Min(intFirstRow, dtRows.Rows.Count))
                intEnd = CInt(Math.Min(CLng(intFirstRow) + intPageSize, dtRows.Rows.Count))
            End If
            Dim dtPage As DataTable = dtRows.Clone()
            For intLoop As Integer = intFirstRow To intEnd - 1
                dtPage.ImportRow(dtRows.Rows(intLoop))
            Next
            Dim colSort As New ArrayList
            For Each objSort As clsSortObj In objSelectInfo.SortObjs
                colSort.Add(objSort.Field & If(objSort.SortDirection = ListSortDirection.Descending, " DESC", ""))
            Next
            strSort = Implode(colSort)
            Dim objDS As New DataSet
            objDS.Tables.Add(dtPage)
            Return objDS
        End Function

        ''' <summary>
        ''' GET_PAGE1 and GET_PAGE2 differ only by blnEqualTo. Distinct MessageNames keep both
        ''' callable over SOAP. intFirstRow and strSort are ByRef, so values changed on the server
        ''' return to the caller.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GET_PAGE1")> _
        Public Function GET_PAGE(ByVal strTableName As String, _
                                    ByVal intProfileID As Integer, _
                                    ByVal strSearchField As String, _
                                    ByVal blnForward As Boolean, _
                                    ByVal intPageSize As Integer, _
                                    ByVal intRecordCount As Integer, _
                                    ByRef intFirstRow As Integer, _
                                    ByVal strFilterValue As String, _
                                    ByVal intRecordID As Integer, _
                                    ByRef strSort As String, _
                                    ByVal blnSortDate As Boolean) As DataSet
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Return GetPageDS(strTableName, intProfileID, strSearchField, blnForward, intPageSize, intRecordCount, intFirstRow, strFilterValue, intRecordID, strSort, blnSortDate, False)
        End Function

        ''' <summary>
        ''' This parameter list matches GetPageDS one for one, including blnEqualTo. A parameter
        ''' added to either must be added to the other.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GET_PAGE2")> _
        Public Function GET_PAGE(ByVal strTableName As String, _
                                    ByVal intProfileID As Integer, _
                                    ByVal strSearchField As String, _
                                    ByVal blnForward As Boolean, _
                                    ByVal intPageSize As Integer, _
                                    ByVal intRecordCount As Integer, _
                                    ByRef intFirstRow As Integer, _
                                    ByVal strFilterValue As String, _
                                    ByVal intRecordID As Integer, _
                                    ByRef strSort As String, _
                                    ByVal blnSortDate As Boolean, _
                                    ByVal blnEqualTo As Boolean) As DataSet
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Return GetPageDS(strTableName, intProfileID, strSearchField, blnForward, intPageSize, intRecordCount, intFirstRow, strFilterValue, intRecordID, strSort, blnSortDate, blnEqualTo)
        End Function

        '''<summary>
        ''' return a lookuplist
        '''</summary> 
        <WebMethod(enableSession:=True)> _
        Public Function GET_TYPES(ByVal strTableName As String, ByVal intProfileID As Integer) As DataSet
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objTable As clsTable = GetTable_byName(strTableName)
            Dim objProfile As clsProfile = GetUserProfile_byID(intProfileID)
            If objTable Is Nothing OrElse Not HasTableAccess(objProfile, strTableName) Then Return Nothing
            ' The ID and name of each type of the table whose security the profile holds.
            Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
            Dim dtTypes As DataTable = objDatabase.GetList(objDatabase.SystemTable.cTYPE, "TableID", objTable.ID).DefaultView.ToTable(objDatabase.SystemTable.cTYPE, False, "ID", "Name", "SecurityID")
            For Each objDR As DataRow In dtTypes.Select("SecurityID > 0")
                If Not objProfile.HasAccess(CInt(objDR("SecurityID"))) Then dtTypes.Rows.Remove(objDR)
            Next
            Dim objDS As New DataSet
            objDS.Tables.Add(dtTypes)
            Return objDS
        End Function

        '''<summary>
        ''' Return connection details
        ''' UNTIL DRM is in complete control of the database connection (ie, with strict web service code),
        ''' this code will return the connect string as previously specified in accprofile, which will
        ''' include the DRM's session on the connection.
        ''' AFTER this change, the webservice will construct its own connection string, and will therefore
        ''' disregard this session.
        ''' </summary>
        Private Sub GetK1ConnectionInfo(ByRef strConn As String, ByRef eType As Integer)
            Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
            strConn = objDatabase.ConnectionString
            eType = CInt(objDatabase.DatabaseType)
        End Sub

        ''' <summary>
        ''' GetConnectionInfo1, 2 and 3 each add one more ByRef output to the previous one. Their
        ''' MessageNames are part of the contract and must stay distinct.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GetConnectionInfo1")> _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer) As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            GetK1ConnectionInfo(strConn, eType)
            Return True
        End Function

        ''' <summary>
        ''' Adds blnIsDRMInUse as an output to the GetConnectionInfo1 shape.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GetConnectionInfo2")> _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean) As Boolean
            If Not GetConnectionInfo(strConn, eType) Then Return False
            blnIsDRMInUse = DRM.DRMRunning(Application)
            Return True
        End Function

        ''' <summary>
        ''' Adds the ISYS connection string as a fourth output to the GetConnectionInfo2 shape.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GetConnectionInfo3")> _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean, ByRef strISYSConnectionString As String) As Boolean
            If Not GetConnectionInfo(strConn, eType, blnIsDRMInUse) Then Return False
            strISYSConnectionString = ConfigurationManager.AppSettings(clsSystemSettings.cISYSINDEXDIR)
            Return True
        End Function

        <WebMethod(enableSession:=True)> _
        Public Function GetHelpURL(ByVal strURLRoot As String, ByVal intProfileID As Integer) As String
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objProfile As clsProfile = GetUserProfile_byID(intProfileID)
            ' The help file of the page, in the profile's language, under the root given.
            objProfile.Language = clsLanguage.GetItem(objProfile.DefaultLanguageID, GetDatabaseObject())
            Return strURLRoot.TrimEnd("/"c) & "/" & clsHelpScreen.GetHelpFile(strURLRoot, Application, objProfile)
        End Function

        ''' <summary>
        ''' The result is a DataSet, which ASMX serialises together with its schema. Column changes
        ''' are therefore visible to clients.
        ''' </summary>
        <WebMethod(enableSession:=True)> _
        Public Function GET_K1_CONFIGURATION() As DataSet
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
            Dim dtConfiguration As DataTable = objDatabase.GetDataTable(objDatabase.SystemStoredProcedure.cK1CONFIG_GETDEFAULT)
            dtConfiguration.TableName = objDatabase.SystemTable.cK1CONFIGURATION
            Dim objDS As New DataSet
            objDS.Tables.Add(dtConfiguration)
            Return objDS
        End Function

#End Region

#Region "Protected Subs/Functions"

        '''<summary> 
        ''' Called by web service to load application object on start up.
        '''</summary> 
        Protected Sub LoadApplicationObj()
            If Application("Database") Is Nothing Then clsGlobal.LoadApplication(Application)
        End Sub

        '**********************************************************************
        ' Returns Database object, set up from information in Application
        '
        ' NOTE: Call loadApplicationObj before this function.
        '**********************************************************************                         
        Protected Function GetDatabaseObject() As clsDatabaseBase
            LoadApplicationObj()
            Return CType(Application("Database"), clsDatabaseBase)
        End Function

        '*****************************************************************
        '   Get profile information from accprofile global table
        '*****************************************************************
        Protected Function GetDefaultUserProfile() As clsProfile
            Return clsProfile.GetDefault(GetDatabaseObject())
        End Function



        '*****************************************************************
        '   Returns the information for this TORMEVEL installation
        '*****************************************************************
        Protected Function GetK1Configuration() As clsK1Configuration
            Return clsK1Configuration.GetDefault(GetDatabaseObject())
        End Function


        '*****************************************************************
        '*****************************************************************
        ' Return object containing details of given user
        ' If there is more than one UUDB connection, then the appropriate 
        ' connection string is obtained by matching the UUDB id to the 
        ' strApp value, which is "TORMEVEL" or "TORMEVEL|NN".                      
        '''<param name="strUserName">Session UserName</param>
        Protected Function GetUserProfile(Optional ByVal strUserName As String = "") As clsProfile
            ' Without a name, the user who signed the request; an unsigned request (tolerated
            ' when not strict) runs as the default profile.
            If strUserName = "" Then strUserName = GetTokenUserName()
            If strUserName = "" Then Return GetDefaultUserProfile()
            Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
            Dim dtProfiles As DataTable = objDatabase.GetDataTableByValues("SELECT " & objDatabase.SQLWord("ID") & " FROM " & objDatabase.SQLWord(objDatabase.SystemTable.cUSERPROFILE) & _
             " WHERE " & objDatabase.SQLWord(objDatabase.SystemField.cUSERNAME) & " = " & objDatabase.ParameterName("p0"), New Object() {strUserName})
            If dtProfiles.Rows.Count = 0 Then Return Nothing
            Return GetUserProfile_byID(CInt(dtProfiles.Rows(0)("ID")))
        End Function

        '*****************************************************************
        ' Return object containing details of given user
        ' If there is more than one UUDB connection, then the appropriate 
        ' connection string is obtained by matching the UUDB id to the 
        ' strApp value, which is "TORMEVEL" or "TORMEVEL|NN".                 
        '''<param name="intProfileID">Session ProfileID</param>
        Protected Function GetUserProfile_byID(ByVal intProfileID As Integer) As clsProfile
            Return clsProfile.GetItem(intProfileID, GetDatabaseObject())
        End Function


        ' Get the latest profile information.
        Protected Function GetUserName(ByVal intProfileID As Integer) As String
            Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
            Return CStr(IfNull(GetFieldValue(objDatabase.SystemTable.cUSERPROFILE, objDatabase.SystemField.cUSERNAME, intProfileID), ""))
        End Function

        '''<summary>
        ''' return the table object specified by the name provided
        ''' from the tables collection.
        '''</summary> 
        Protected Function GetTable_byName(ByVal strTableName As String) As clsTable
            LoadApplicationObj()
            Return CType(Application("Tables"), clsTableDictionary).Item(strTableName)
        End Function

        ''' <summary>
        ''' Overload that takes an already loaded profile. These helpers are not web methods, so
        ''' they can share a name without MessageName.
        ''' </summary>
        Protected Function HasTableAccess(ByVal objProfile As clsProfile, ByVal strTableName As String) As Boolean
            Dim objTable As clsTable = GetTable_byName(strTableName)
            If objProfile Is Nothing OrElse objTable Is Nothing Then Return False
            Return objTable.SecurityID <= 0 OrElse objProfile.HasAccess(objTable.SecurityID)
        End Function

        ''' <summary>
        ''' Overload that takes a profile ID instead of a loaded profile.
        ''' </summary>
        Protected Function HasTableAccess(ByVal intProfileID As Integer, ByVal strTableName As String) As Boolean
            Return HasTableAccess(GetUserProfile_byID(intProfileID), strTableName)
        End Function

        ''' <summary>
        ''' Checks the method permission alone. General table access is a separate check, as
        ''' HAS_TABLEMETHOD_ACCESS notes.
        ''' </summary>
        Protected Function HasTableMethodAccess(ByVal objProfile As clsProfile, _
                ByVal strTableName As String, _
                ByVal eMethod As clsDBConstants.Methods) As Boolean
            If objProfile Is Nothing Then Return False
            Return objProfile.HasMethodAccess(GetTable_byName(strTableName), eMethod)
        End Function

        '**********************************************************************
        '   Create an audit trail record for the record specified
        '**********************************************************************
        Protected Sub CreateAuditTrailRecord(ByVal objTable As clsTable, ByVal objProfile As clsProfile, _
                                        ByVal eMethod As clsDBConstants.Methods, _
                                        ByVal intID As Integer, _
                                        ByVal strExternalID As String, _
                                        ByVal objTransaction As clsTransaction, _
                                        ByVal strCreatedByApplication As String)
            clsAuditTrail.CreateAuditTrailRecord(objProfile, objTable, clsMethod.GetItem(eMethod, GetDatabaseObject()), 0, intID, strExternalID, objTransaction, strCreatedByApplication)
        End Sub

        '**********************************************************************
        '   Check whether the login profile is audited
        ' by passing in the method for the delete check.
        ' We use the global Audit_Login flag to control logins/logouts.
        '**********************************************************************
        Protected Function IsAudited(ByVal objTable As clsTable, _
                                        ByVal eMethod As clsDBConstants.Methods) As Boolean
            Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
            ' The login profile (no record table): a delete is a log off.
            If objTable Is Nothing OrElse String.Equals(objTable.Name, objDatabase.SystemTable.cUSERPROFILE, StringComparison.OrdinalIgnoreCase) Then
                Return If(eMethod = clsDBConstants.Methods.cDELETE, GetK1Configuration().AuditLogoffs, GetK1Configuration().AuditLogins)
            End If
            Return IsAudited(objTable, clsMethod.GetItem(eMethod, objDatabase))
        End Function

        '**********************************************************************
        '   Check whether the specified table is audited
        '**********************************************************************
        Protected Function IsAudited(ByVal objTable As clsTable, ByVal objMethod As clsMethod) As Boolean
            Return objTable IsNot Nothing AndAlso objMethod IsNot Nothing AndAlso objTable.Audit
        End Function

#End Region

#Region "Protected functions common to group of other Web Service classes"

        ''' ******************************************************
        ''' Checks if the application is properly installed
        ''' ******************************************************
        <WebMethod(enableSession:=True)> _
        Protected Function CheckProperInstallation(ByVal objProfile As clsProfile, ByVal strAppVar As String, ByVal strLicenseFile As String, ByRef strMessage As String) As Boolean
            Return ValidateInstallation(objProfile, strAppVar, strLicenseFile, strMessage)
        End Function

        ''' <summary>
        ''' charGlue defaults to a comma when the caller omits it. Pass a different Char when items
        ''' may themselves contain commas.
        ''' </summary>
        Protected Function Implode(ByVal arrItems As System.Collections.ICollection, Optional ByVal charGlue As Char = ","c) As String
            Return String.Join(charGlue, arrItems.Cast(Of Object)())
        End Function

        '*******************************************************
        ' Return a collection of records for a given table and 
        ' selection criteria.
        '*******************************************************
        Protected Function GetRecords(ByVal objTable As clsTable, _
                ByVal objProfile As clsProfile, _
                ByVal colFilters As clsMaskObjDictionary, _
                ByVal objSortCollection As clsSortObjCollection, _
                ByRef strErrorMsg As String) As DataSet

            If objTable Is Nothing OrElse Not HasTableAccess(objProfile, objTable.Name) Then
                strErrorMsg = cstrNO_TABLE_ACCESS
                Return Nothing
            End If
            Dim objDS As New DataSet
            objDS.Tables.Add(clsDatabaseBase.GetSecureDataTable(New clsSelectInfo(objTable, objProfile, colFilters, Nothing, 0, Nothing, Nothing, objSortCollection, True, _
             clsSelectInfo.enumSelectType.SELECTION, Nothing)))
            Return objDS
        End Function

        ''' <summary>
        ''' Overload that takes a table name and profile ID instead of loaded objects. strErrorMsg
        ''' is ByRef so that an error text can reach the caller.
        ''' </summary>
        Protected Function GetRecords(ByVal strTable As String, _
                ByVal intProfileID As Integer, _
                ByVal colFilters As clsMaskObjDictionary, _
                ByVal objSortCollection As clsSortObjCollection, _
                ByRef strErrorMsg As String) As DataSet

            Return GetRecords(GetTable_byName(strTable), GetUserProfile_byID(intProfileID), colFilters, objSortCollection, strErrorMsg)
        End Function

        '**************************************************
        '   Get field value from given table and record
        '**************************************************
        Protected Function GetFieldValue(ByVal strTableName As String, ByVal intRecordID As Integer) As Object
            ' The record's unique identifier.
            Dim objTable As clsTable = GetTable_byName(strTableName)
            Return GetFieldValue(objTable, objTable.UniqueIdentifierField.Name, intRecordID, Nothing)
        End Function

        '**************************************************
        '   Get field value from given table and record
        '**************************************************
        Protected Function GetFieldValue(ByVal strTableName As String, ByVal strFieldName As String, ByVal intRecordID As Integer) As Object
            Dim objDR As DataRow = ObjectDBCommands.FirstRow(GetDatabaseObject().GetItem(strTableName, intRecordID))
            If objDR Is Nothing Then Return Nothing
            Return objDR(strFieldName)
        End Function

        '**************************************************
        '   Get field value from given table and record
        '**************************************************
        Protected Function GetFieldValue(ByVal objTable As clsTable, ByVal strFieldName As String, _
                ByVal intRecordID As Integer, ByVal objDefault As Object) As Object
            Dim objDR As DataRow = ObjectDBCommands.FirstRow(objTable.Database.GetItem(objTable.Name, intRecordID))
            If objDR Is Nothing OrElse IsDBNull(objDR(strFieldName)) Then Return objDefault
            Return objDR(strFieldName)
        End Function

        '*****************************************************************
        ' Return the type ID for given table and record
        '*****************************************************************
        Protected Function GetTypeID(ByVal strTableName As String, ByVal intID As Integer) As Integer
            Return GetTypeID(GetTable_byName(strTableName), intID, GetDatabaseObject())
        End Function

        ''' <summary>
        ''' Overload that takes the database object from the caller, unlike the table-name overload
        ''' above.
        ''' </summary>
        Protected Function GetTypeID(ByVal objTable As clsTable, ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As Integer
            Dim objDR As DataRow = ObjectDBCommands.FirstRow(objDatabase.GetItem(objTable.Name, intID))
            If objDR Is Nothing Then Return 0
            Return intConvToInt(objDR(objDatabase.SystemField.cTYPEID))
        End Function

        ''' <summary>
        ''' Overridable so that a derived service can supply its own installation check. strMessage
        ''' is ByRef and carries the text back to the caller.
        ''' </summary>
        Protected Overridable Function ValidateInstallation(ByVal objProfile As clsProfile, ByVal strAppVar As String, ByVal strLicenseFile As String, ByRef strMessage As String) As Boolean
            ' The installation's licence file for the product, read by the licence reader.
            Return clsLicenceReaderWriterBase.ValidateLicence(gSysDir & strLicenseFile, strAppVar, strMessage)
        End Function

        ''' <summary>
        ''' strMessage is ByRef and carries the licence message back to the caller.
        ''' </summary>
        Protected Function CheckLicense(ByVal objProfile As clsProfile, ByVal strAppVar As String, ByVal strCreatedBy As String, ByRef strMessage As String) As Boolean
            ' Only the licence reader puts a product's licence into the application.
            If TypeOf Application(strAppVar) Is clsLicenceInfo Then Return True
            strMessage = "There is no licence for " & strAppVar & " on this server."
            Return False
        End Function

        ''' <summary>
        ''' Shorter overload that omits blnAuditLogins. The overload below takes that flag
        ''' explicitly.
        ''' </summary>
        Protected Function CreateLoginRecord(ByVal objProfile As clsProfile, ByVal strCreatedBy As String, ByRef strMessage As String) As Boolean
            Return CreateLoginRecord(objProfile, strCreatedBy, IsAudited(GetTable_byName(GetDatabaseObject().SystemTable.cUSERPROFILE), clsDBConstants.Methods.cADD), strMessage)
        End Function

        ''' <summary>
        ''' Same as above, with the audit flag passed in by the caller.
        ''' </summary>
        Protected Function CreateLoginRecord(ByVal objProfile As clsProfile,
                ByVal strCreatedBy As String,
                ByVal blnAuditLogins As Boolean,
                ByRef strMessage As String) As Boolean
            Try
                If blnAuditLogins Then clsAuditTrail.CreateAuditTrailRecord(objProfile, clsAuditTrail.enumAuditType.LOGIN, strCreatedBy)
            Catch ex As Exception
                strMessage = ex.Message
                Return False
            End Try
            InitialiseMembers()
            Return True
        End Function

        '******************************************************
        ' get the list of all fields visible to current user
        ' for the given table.
        '******************************************************
        Protected Function GetTableFields(ByVal objTable As clsTable, ByVal objUserProfile As clsProfile) As ArrayList
            Dim colNames As New ArrayList
            For Each intFieldID As Integer In GetTableFieldIDs(objTable, objUserProfile)
                colNames.Add(objTable.Fields(intFieldID).Name)
            Next
            Return colNames
        End Function

        '******************************************************
        ' get a list of the FieldIDs for the  fields visible for
        ' this user for the given table.
        '******************************************************
        Protected Function GetTableFieldIDs(ByVal objTable As clsTable, ByVal objUserProfile As clsProfile) As ArrayList
            ' The fields with no security, or one the user holds, in their sort order.
            Dim colIDs As New ArrayList
            If objTable Is Nothing OrElse objUserProfile Is Nothing Then Return colIDs
            For Each objField As clsField In objTable.Fields.Values.Cast(Of clsField)().OrderBy(Function(objItem) objItem.SortOrder)
                If objField.SecurityID <= 0 OrElse objUserProfile.HasAccess(objField.SecurityID) Then colIDs.Add(objField.ID)
            Next
            Return colIDs
        End Function

        '*******************************************************
        '   Return selection info object for a GetPage or GetCount action
        '
        ' Each selection field has the attributes SelectOperator and SelectOrder in 
        ' the Accfield table, they are only used by the navigator view.  However, we 
        ' can use these fields to determine whether we should sub query on something 
        ' other than LinkID.
        '
        '*******************************************************
        Protected Function GetSelectionInfo(ByVal objTable As clsTable, _
                ByVal intProfileID As Integer, _
                ByVal strSearchField As String, _
                ByVal blnForward As Boolean, _
                ByVal intPageSize As Integer, _
                ByVal eSelectType As clsSelectInfo.enumSelectType, _
                ByVal strFilterValue As String, _
                ByVal intRecordID As Integer, _
                ByVal blnSortDate As Boolean) As clsSelectInfo
            ' The records whose (first) search field starts with the filter value, sorted by the
            ' search fields.
            Dim objProfile As clsProfile = GetUserProfile_byID(intProfileID)
            Dim colFilters As New clsMaskObjDictionary
            Dim colFields As ArrayList = GetFieldCollection(objTable, strSearchField, False)
            If strFilterValue <> "" AndAlso colFields.Count > 0 Then
                Dim objMask As New clsMaskObj(CType(colFields(0), clsField), Nothing, clsMaskPageInfo.enumMaskType.View)
                objMask.ControlValue1 = New clsMaskControlValue(strFilterValue)
                colFilters.Add(CType(colFields(0), clsField).Name, objMask)
            End If
            Return New clsSelectInfo(objTable, objProfile, colFilters, Nothing, intPageSize, Nothing, Nothing, GetSortObjCollection(objTable.Name, strSearchField, blnSortDate), _
             blnForward, eSelectType, Nothing)
        End Function

        '******************************************************
        ' return a collection of fields.
        '******************************************************
        Protected Function GetFieldCollection(ByVal objTable As clsTable, ByVal strSearchField As String, Optional ByVal blnScan As Boolean = True) As ArrayList
            ' The table's fields named in the comma separated list; without scanning, only the
            ' first name is looked at.
            Dim colFields As New ArrayList
            For Each strName As String In If(strSearchField, "").Split(","c)
                If objTable.Fields.Contains(strName.Trim) Then colFields.Add(objTable.Fields(strName.Trim))
                If Not blnScan Then Exit For
            Next
            Return colFields
        End Function

        Protected Function GetSortObjCollection(ByVal strTableName As String, ByVal strSearchField As String, ByVal blnDate As Boolean) As clsSortObjCollection
            ' The search fields (latest first when they are dates), then the ID.
            Dim colSortObjs As New clsSortObjCollection
            For Each objField As clsField In GetFieldCollection(GetTable_byName(strTableName), strSearchField)
                Dim objSort As New clsSortObj(objField.Name, objField.CaptionText, Nothing)
                If blnDate Then objSort.SortDirection = ListSortDirection.Descending
                colSortObjs.Add(objSort, objField.Name)
            Next
            colSortObjs.Add(New clsSortObj("ID", "ID", Nothing), "ID")
            Return colSortObjs
        End Function

        '-------------------------------------------------------------------------------------------
        '''<summary>
        ''' Validates inbound XML for each method
        ''' Here check information about the connecting client
        '''
        ''' NOTE: Override with your own version to provide
        '''       business logic validation
        '''</summary>
        '''<returns>
        ''' True if validated successfully
        ''' False if not validated successfully
        '''</returns>
        '-------------------------------------------------------------------------------------------
        Protected Overridable Function Validate() As Boolean
            Return ValidateRequest() AndAlso ValidateClient()
        End Function

        '''<summary>
        ''' Verify details of client making the call
        '''</summary>
        Protected Function ValidateRequest() As Boolean
            Return ValidateRequest(Strict)
        End Function

        ''' <summary>The strict setting of web.config's appSettings (False when it is not set).</summary>
        Protected Friend Shared Function ConfiguredStrict() As Boolean
            Dim blnStrict As Boolean
            Boolean.TryParse(ConfigurationManager.AppSettings("strict"), blnStrict)
            Return blnStrict
        End Function

        ''' <summary>The session's seat of the product's licence acts again; False when the session holds none.</summary>
        Protected Function RefreshSeat(ByVal strAppVar As String) As Boolean
            Dim objLicenceInfo As clsLicenceInfo = TryCast(Application(strAppVar), clsLicenceInfo)
            If objLicenceInfo Is Nothing OrElse Not objLicenceInfo.Licences.Contains(Session.SessionID) Then Return False
            objLicenceInfo.Licences(Session.SessionID).LastAction = DateTime.Now
            Return True
        End Function

        ''' <summary>The session's seat of the product's licence is freed and the profile's log off audited; whether there was a seat.</summary>
        Protected Function ReleaseSeat(ByVal strAppVar As String, ByVal intProfileID As Integer, ByVal strCreatedBy As String) As Boolean
            Dim objLicenceInfo As clsLicenceInfo = TryCast(Application(strAppVar), clsLicenceInfo)
            Dim blnHeld As Boolean = objLicenceInfo IsNot Nothing AndAlso objLicenceInfo.Licences.Contains(Session.SessionID)
            If blnHeld Then objLicenceInfo.Licences.Remove(Session.SessionID)
            Dim objProfile As clsProfile = GetUserProfile_byID(intProfileID)
            If objProfile IsNot Nothing AndAlso IsAudited(Nothing, clsDBConstants.Methods.cDELETE) Then clsAuditTrail.CreateAuditTrailRecord(objProfile, clsAuditTrail.enumAuditType.LOGOFF, strCreatedBy)
            Return blnHeld
        End Function

        ''' <summary>A client program's status (its user, whether in use, its last activity now) kept under the Application entry.</summary>
        Protected Sub KeepClientStatus(ByVal strKey As String, ByVal objStatus As clsDRMStatus, ByVal strUser As String, ByVal blnInUse As Boolean)
            objStatus.User = strUser
            objStatus.InUse = blnInUse
            objStatus.LastActivity = DateTime.Now
            Application.Lock()
            Application(strKey) = objStatus
            Application.UnLock()
        End Sub

        ''' <summary>The check above, for services that read the strict setting themselves.</summary>
        Protected Friend Shared Function ValidateRequest(ByVal blnStrict As Boolean) As Boolean
            ' A request signed by a known user passes; an unsigned one only when not strict.
            Dim objContext As SoapContext = RequestSoapContext.Current
            If objContext IsNot Nothing AndAlso IsMessageSigned(objContext) Then Return GetTokenUserName() <> ""
            Return Not blnStrict
        End Function

        Protected Function ValidateClient() As Boolean
            ' The client names itself in an attachment; one that names none passes only when
            ' not strict.
            Dim objContext As SoapContext = RequestSoapContext.Current
            If objContext Is Nothing OrElse objContext.Attachments.Count = 0 Then Return Not Strict
            Dim colClients As clsClientDictionary = GetValidClients()
            For Each objAttachment As Attachments.Attachment In objContext.Attachments
                If colClients IsNot Nothing AndAlso colClients.Contains(GetAttachmentString(objAttachment)) Then Return True
            Next
            Return False
        End Function          

        '''<summary>
        ''' Extract user name from Username Token and
        ''' return it.
        ''' </summary>
        ''' <remarks>
        ''' Validation tests that the UserName is present
        ''' and this subroutine is called from every webmethod,
        ''' so if this returns an empty string, we have either a
        ''' bug or a hacker.
        ''' </remarks>
        Protected Friend Shared Function GetTokenUserName() As String
            Dim objContext As SoapContext = RequestSoapContext.Current
            If objContext Is Nothing Then Return ""
            Dim objToken As UsernameToken = GetBodySigningToken(objContext)
            If objToken Is Nothing Then Return ""
            Return objToken.Username
        End Function

        Protected Overridable Function CompareVersions(ByVal strClientVersion As String, ByVal strMinVersion As String) As Integer
            ' Part by part as numbers (a missing part is 0): -1 when the client's is older, 0 when
            ' the same, 1 when newer.
            Dim arrClient() As String = strClientVersion.Split("."c)
            Dim arrMin() As String = strMinVersion.Split("."c)
            For intLoop As Integer = 0 To Math.Max(arrClient.Length, arrMin.Length) - 1
                Dim intClient As Integer = If(intLoop < arrClient.Length, intConvToInt(arrClient(intLoop)), 0)
                Dim intMin As Integer = If(intLoop < arrMin.Length, intConvToInt(arrMin(intLoop)), 0)
                If intClient <> intMin Then Return If(intClient < intMin, -1, 1)
            Next
            Return 0
        End Function

#End Region

#Region "Row helpers"

        ''' <summary>A new row of the table with the values; its ID, or 0 with strErrorMessage.</summary>
        Protected Function AddRow(ByVal strTable As String, ByRef strErrorMessage As String, ByVal ParamArray arrValues() As clsDBParameter) As Integer
            Try
                Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
                Dim colValues As New ArrayList
                Dim strNames As String = String.Join(", ", arrValues.Select(Function(objValue) objDatabase.SQLWord(objValue.Name)))
                Dim strParameters As String = String.Join(", ", arrValues.Select(Function(objValue) objDatabase.ParameterName("p" & colValues.Add(objValue.Value))))
                objDatabase.ExecuteByValues("INSERT INTO " & objDatabase.SQLWord(strTable) & " (" & strNames & ") VALUES (" & strParameters & ")", colValues, Nothing)
                Return objDatabase.ExecuteScalar("SELECT MAX(ID) FROM " & objDatabase.SQLWord(strTable))
            Catch ex As Exception
                strErrorMessage = ex.Message
                Return 0
            End Try
        End Function

        ''' <summary>Writes the values into the row with the ID; False, with strErrorMessage, when there is none.</summary>
        Protected Function UpdateRow(ByVal strTable As String, ByVal intID As Integer, ByRef strErrorMessage As String, ByVal ParamArray arrValues() As clsDBParameter) As Boolean
            Try
                Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
                Dim colValues As New ArrayList
                Dim strSets As String = String.Join(", ", arrValues.Select(Function(objValue) objDatabase.SQLWord(objValue.Name) & " = " & objDatabase.ParameterName("p" & colValues.Add(objValue.Value))))
                If objDatabase.ExecuteByValues("UPDATE " & objDatabase.SQLWord(strTable) & " SET " & strSets & " WHERE ID = " & objDatabase.ParameterName("p" & colValues.Add(intID)), colValues, Nothing) > 0 Then Return True
                strErrorMessage = "There is no row " & intID & " in " & strTable & "."
                Return False
            Catch ex As Exception
                strErrorMessage = ex.Message
                Return False
            End Try
        End Function

#End Region

#Region "Web Service Security Helper Methods"

        '--------------------------------------------------------------------
        '**************************************************************
        '   1) extract the context
        '   2) validate message is signed
        '   3) extract the username token (inc username & signature)
        '   4) validate this token
        ' .* if bitten by something funny, check the version numbers match those in web.config:
        ' assembly="Microsoft.Web.Services2, Version=2.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35" />
        '**************************************************************
        Protected Friend Shared Function IsMessageSigned(ByVal objContext As SoapContext) As Boolean
            Return GetBodySigningToken(objContext) IsNot Nothing
        End Function

        ''' <summary>
        ''' Step 3 of the sequence above. The signer is returned as a WSE 2.0 UsernameToken, not a
        ''' general security token.
        ''' </summary>
        Protected Friend Shared Function GetBodySigningToken(ByVal objRequestContext As SoapContext) As UsernameToken
            For Each objSignature As MessageSignature In objRequestContext.Security.Elements.OfType(Of MessageSignature)()
                If (objSignature.SignatureOptions And SignatureOptions.IncludeSoapBody) <> 0 AndAlso TypeOf objSignature.SigningToken Is UsernameToken Then
                    Return CType(objSignature.SigningToken, UsernameToken)
                End If
            Next
            Return Nothing
        End Function

        Private Function GetAttachmentString(ByVal objAttachment As Attachments.Attachment) As String
            objAttachment.Stream.Position = 0
            Return New StreamReader(objAttachment.Stream).ReadToEnd().Trim()
        End Function

#End Region

    End Class


End Namespace
