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
            End Get
            Set(ByVal Value As Boolean)
            End Set
        End Property

        '*******************************************************
        'use to add client names to client dictionary
        '*******************************************************
        Protected Overridable Function GetValidClients() As clsClientDictionary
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

        End Function

        '**********************************************************************
        'Used to get the ODBC Connection String for the underlying
        'third party database that holds TORMEVEL data.
        '**********************************************************************
        <WebMethod(enableSession:=True)> _
        Public Function GET_DATABASE_INFO(ByRef strServer As String, ByRef strDatabase As String) As String
            Return Nothing
        End Function

        '*****************************************************************
        '   Checks if given user has general access to specified table
        '   - Does not check individual DBMethods
        '*****************************************************************
        <WebMethod(enableSession:=True)> _
        Public Function HAS_TABLE_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String) As Boolean
            Return False
        End Function

        '*****************************************************************
        '   Checks if given user has access to specified method
        '   - Does not check general table access
        '*****************************************************************
        <WebMethod(enableSession:=True)> _
        Public Function HAS_TABLEMETHOD_ACCESS(ByVal intProfileID As Integer, _
                ByVal strTableName As String, _
                ByVal eMethod As clsDBConstants.Methods) As Boolean
            Return False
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
            Return False
        End Function

        ''' <summary>
        ''' The percentage and order date arrive as strings. Nothing in the signature guarantees
        ''' that they parse as a number or a date.
        ''' </summary>
        <WebMethod(enableSession:=True)> _
        Public Function RECCAPTURE_EMAIL_WARNING(ByVal strPercentage As String, ByVal intDocsLastPurchased As Integer, ByVal strOrderDate As String, ByVal intDocsRemaining As Integer, ByVal strCustomerNumber As String) As Boolean
            Return False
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

            Return False
        End Function        

        '''<summary>
        ''' Checks if the specified table has dependant types
        '''</summary> 
        <WebMethod(enableSession:=True)> _
        Public Function IS_TABLE_TYPE_DEPENDENT(ByVal strTableName As String, _
                    ByRef strErrorMessage As String) As Boolean
            Return False
        End Function

        '''<summary>
        ''' return the fields for a given table from the tables collection.
        ''' eg "DIARY_FIELDS" etc.
        '''</summary> 
        <WebMethod(enableSession:=True)> _
        Public Function GET_TABLE_FIELDS(ByVal strTableName As String, ByVal intUserProfileID As Integer) As ArrayList

        End Function

        '''<summary>
        ''' return securities list, as ds and ModuleID
        '''</summary> 
        Private Sub GetSecurities(ByVal objUserProfile As clsProfile, ByRef strNominatedSecurity As String, ByRef objDS As DataSet)

        End Sub

        ''' <summary>
        ''' SOAP cannot tell overloads apart by parameter types, so each overloaded web method needs
        ''' its own MessageName. Clients call "GET_SECURITIES1" and "GET_SECURITIES2" by those
        ''' names, so renaming either one breaks existing callers.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GET_SECURITIES1")> _
        Public Function GET_SECURITIES(ByRef strNomiatedSecurity As String) As DataSet

        End Function

        ''' <summary>
        ''' Overload for an explicit profile ID. strNominatedSecurity is ByRef, so a value set on
        ''' the server is returned to the caller.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GET_SECURITIES2")> _
        Public Function GET_SECURITIES(ByVal intProfileID As Integer, ByRef strNominatedSecurity As String) As DataSet

        End Function

        '<summary>
        ' Retrieve information about this field
        '</summary>
        <WebMethod(enableSession:=True)> _
        Public Function GET_FIELD_INFO(ByVal strTableName As String, ByVal strFieldName As String, ByVal intTypeID As Integer, ByVal intUserProfileID As Integer) As String()

        End Function

        ''' <summary>
        ''' enableSession makes the ASP.NET session available to this call. ASP.NET serialises
        ''' requests that share one read/write session, so a slow call holds back others from the
        ''' same client session.
        ''' </summary>
        <WebMethod(enableSession:=True)> _
        Public Function TEST_CONNECTION() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Unlike the common methods above, the ISYS methods do not enable session state. Nothing
        ''' here may depend on values stored in the session. The index directory is whatever path
        ''' the caller sends.
        ''' </summary>
        <WebMethod()> _
        Public Function ISYSSearchDocument(ByVal strIndexDirectory As String, ByVal strID As String, ByVal strCriteria As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Also runs without session state, on the caller-supplied index directory.
        ''' </summary>
        <WebMethod()> _
        Public Function UpdateISYSIndex(ByVal strIndexDirectory As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Also runs without session state, on the caller-supplied index directory.
        ''' </summary>
        <WebMethod()> _
        Public Function ReindexISYSIndex(ByVal strIndexDirectory As String) As Boolean
            Return False
        End Function

        '''<summary>
        ''' Return a list of records in a given table
        '''</summary> 
        <WebMethod(enableSession:=True)> _
        Public Function GET_LIST(ByVal strTableName As String, ByVal intProfileID As Integer) As DataSet

        End Function

        '''<summary>
        ''' Return the number of records that would be returned for given
        ''' selection parameters. (prior to getting a page of records)
        '''</summary> 
        <WebMethod(enableSession:=True)> _
        Public Function GET_COUNT(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer) As Integer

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

        End Function

        '''<summary>
        ''' return a lookuplist
        '''</summary> 
        <WebMethod(enableSession:=True)> _
        Public Function GET_TYPES(ByVal strTableName As String, ByVal intProfileID As Integer) As DataSet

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

        End Sub

        ''' <summary>
        ''' GetConnectionInfo1, 2 and 3 each add one more ByRef output to the previous one. Their
        ''' MessageNames are part of the contract and must stay distinct.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GetConnectionInfo1")> _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer) As Boolean

        End Function

        ''' <summary>
        ''' Adds blnIsDRMInUse as an output to the GetConnectionInfo1 shape.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GetConnectionInfo2")> _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean) As Boolean

        End Function

        ''' <summary>
        ''' Adds the ISYS connection string as a fourth output to the GetConnectionInfo2 shape.
        ''' </summary>
        <WebMethod(enableSession:=True, Messagename:="GetConnectionInfo3")> _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean, ByRef strISYSConnectionString As String) As Boolean

        End Function

        <WebMethod(enableSession:=True)> _
        Public Function GetHelpURL(ByVal strURLRoot As String, ByVal intProfileID As Integer) As String

        End Function

        ''' <summary>
        ''' The result is a DataSet, which ASMX serialises together with its schema. Column changes
        ''' are therefore visible to clients.
        ''' </summary>
        <WebMethod(enableSession:=True)> _
        Public Function GET_K1_CONFIGURATION() As DataSet

        End Function

#End Region

#Region "Protected Subs/Functions"

        '''<summary> 
        ''' Called by web service to load application object on start up.
        '''</summary> 
        Protected Sub LoadApplicationObj()

        End Sub

        '**********************************************************************
        ' Returns Database object, set up from information in Application
        '
        ' NOTE: Call loadApplicationObj before this function.
        '**********************************************************************                         
        Protected Function GetDatabaseObject() As clsDatabaseBase

        End Function

        '*****************************************************************
        '   Get profile information from accprofile global table
        '*****************************************************************
        Protected Function GetDefaultUserProfile() As clsProfile

        End Function



        '*****************************************************************
        '   Returns the information for this TORMEVEL installation
        '*****************************************************************
        Protected Function GetK1Configuration() As clsK1Configuration

        End Function


        '*****************************************************************
        '*****************************************************************
        ' Return object containing details of given user
        ' If there is more than one UUDB connection, then the appropriate 
        ' connection string is obtained by matching the UUDB id to the 
        ' strApp value, which is "TORMEVEL" or "TORMEVEL|NN".                      
        '''<param name="strUserName">Session UserName</param>
        Protected Function GetUserProfile(Optional ByVal strUserName As String = "") As clsProfile

        End Function

        '*****************************************************************
        ' Return object containing details of given user
        ' If there is more than one UUDB connection, then the appropriate 
        ' connection string is obtained by matching the UUDB id to the 
        ' strApp value, which is "TORMEVEL" or "TORMEVEL|NN".                 
        '''<param name="intProfileID">Session ProfileID</param>
        Protected Function GetUserProfile_byID(ByVal intProfileID As Integer) As clsProfile

        End Function


        ' Get the latest profile information.
        Protected Function GetUserName(ByVal intProfileID As Integer) As String

        End Function

        '''<summary>
        ''' return the table object specified by the name provided
        ''' from the tables collection.
        '''</summary> 
        Protected Function GetTable_byName(ByVal strTableName As String) As clsTable

        End Function

        ''' <summary>
        ''' Overload that takes an already loaded profile. These helpers are not web methods, so
        ''' they can share a name without MessageName.
        ''' </summary>
        Protected Function HasTableAccess(ByVal objProfile As clsProfile, ByVal strTableName As String) As Boolean

        End Function

        ''' <summary>
        ''' Overload that takes a profile ID instead of a loaded profile.
        ''' </summary>
        Protected Function HasTableAccess(ByVal intProfileID As Integer, ByVal strTableName As String) As Boolean

        End Function

        ''' <summary>
        ''' Checks the method permission alone. General table access is a separate check, as
        ''' HAS_TABLEMETHOD_ACCESS notes.
        ''' </summary>
        Protected Function HasTableMethodAccess(ByVal objProfile As clsProfile, _
                ByVal strTableName As String, _
                ByVal eMethod As clsDBConstants.Methods) As Boolean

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

        End Sub

        '**********************************************************************
        '   Check whether the login profile is audited
        ' by passing in the method for the delete check.
        ' We use the global Audit_Login flag to control logins/logouts.
        '**********************************************************************
        Protected Function IsAudited(ByVal objTable As clsTable, _
                                        ByVal eMethod As clsDBConstants.Methods) As Boolean

        End Function

        '**********************************************************************
        '   Check whether the specified table is audited
        '**********************************************************************
        Protected Function IsAudited(ByVal objTable As clsTable, ByVal objMethod As clsMethod) As Boolean

        End Function

#End Region

#Region "Protected functions common to group of other Web Service classes"

        ''' ******************************************************
        ''' Checks if the application is properly installed
        ''' ******************************************************
        <WebMethod(enableSession:=True)> _
        Protected Function CheckProperInstallation(ByVal objProfile As clsProfile, ByVal strAppVar As String, ByVal strLicenseFile As String, ByRef strMessage As String) As Boolean

        End Function

        ''' <summary>
        ''' charGlue defaults to a comma when the caller omits it. Pass a different Char when items
        ''' may themselves contain commas.
        ''' </summary>
        Protected Function Implode(ByVal arrItems As System.Collections.ICollection, Optional ByVal charGlue As Char = ","c) As String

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

            Return Nothing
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

            Return Nothing
        End Function

        '**************************************************
        '   Get field value from given table and record
        '**************************************************
        Protected Function GetFieldValue(ByVal strTableName As String, ByVal intRecordID As Integer) As Object

        End Function

        '**************************************************
        '   Get field value from given table and record
        '**************************************************
        Protected Function GetFieldValue(ByVal strTableName As String, ByVal strFieldName As String, ByVal intRecordID As Integer) As Object

        End Function

        '**************************************************
        '   Get field value from given table and record
        '**************************************************
        Protected Function GetFieldValue(ByVal objTable As clsTable, ByVal strFieldName As String, _
                ByVal intRecordID As Integer, ByVal objDefault As Object) As Object

        End Function

        '*****************************************************************
        ' Return the type ID for given table and record
        '*****************************************************************
        Protected Function GetTypeID(ByVal strTableName As String, ByVal intID As Integer) As Integer

        End Function

        ''' <summary>
        ''' Overload that takes the database object from the caller, unlike the table-name overload
        ''' above.
        ''' </summary>
        Protected Function GetTypeID(ByVal objTable As clsTable, ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As Integer

        End Function

        ''' <summary>
        ''' Overridable so that a derived service can supply its own installation check. strMessage
        ''' is ByRef and carries the text back to the caller.
        ''' </summary>
        Protected Overridable Function ValidateInstallation(ByVal objProfile As clsProfile, ByVal strAppVar As String, ByVal strLicenseFile As String, ByRef strMessage As String) As Boolean

        End Function

        ''' <summary>
        ''' strMessage is ByRef and carries the licence message back to the caller.
        ''' </summary>
        Protected Function CheckLicense(ByVal objProfile As clsProfile, ByVal strAppVar As String, ByVal strCreatedBy As String, ByRef strMessage As String) As Boolean

        End Function

        ''' <summary>
        ''' Shorter overload that omits blnAuditLogins. The overload below takes that flag
        ''' explicitly.
        ''' </summary>
        Protected Function CreateLoginRecord(ByVal objProfile As clsProfile, ByVal strCreatedBy As String, ByRef strMessage As String) As Boolean

        End Function

        ''' <summary>
        ''' Same as above, with the audit flag passed in by the caller.
        ''' </summary>
        Protected Function CreateLoginRecord(ByVal objProfile As clsProfile,
                ByVal strCreatedBy As String,
                ByVal blnAuditLogins As Boolean,
                ByRef strMessage As String) As Boolean

        End Function

        '******************************************************
        ' get the list of all fields visible to current user
        ' for the given table.
        '******************************************************
        Protected Function GetTableFields(ByVal objTable As clsTable, ByVal objUserProfile As clsProfile) As ArrayList

        End Function

        '******************************************************
        ' get a list of the FieldIDs for the  fields visible for
        ' this user for the given table.
        '******************************************************
        Protected Function GetTableFieldIDs(ByVal objTable As clsTable, ByVal objUserProfile As clsProfile) As ArrayList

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

        End Function

        '******************************************************
        ' return a collection of fields.
        '******************************************************
        Protected Function GetFieldCollection(ByVal objTable As clsTable, ByVal strSearchField As String, Optional ByVal blnScan As Boolean = True) As ArrayList

        End Function

        Protected Function GetSortObjCollection(ByVal strTableName As String, ByVal strSearchField As String, ByVal blnDate As Boolean) As clsSortObjCollection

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

        End Function

        '''<summary>
        ''' Verify details of client making the call
        '''</summary>
        Protected Function ValidateRequest() As Boolean

        End Function

        Protected Function ValidateClient() As Boolean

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
        Protected Function GetTokenUserName() As String

        End Function

        Protected Overridable Function CompareVersions(ByVal strClientVersion As String, ByVal strMinVersion As String) As Integer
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
        Private Function IsMessageSigned(ByVal objContext As SoapContext) As Boolean

        End Function

        ''' <summary>
        ''' Step 3 of the sequence above. The signer is returned as a WSE 2.0 UsernameToken, not a
        ''' general security token.
        ''' </summary>
        Private Function GetBodySigningToken(ByVal objRequestContext As SoapContext) As UsernameToken

        End Function

        Private Function GetAttachmentString(ByVal objAttachment As Attachments.Attachment) As String

        End Function

#End Region

    End Class


End Namespace
