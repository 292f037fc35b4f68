Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Security.Permissions
Imports System.Xml
Imports System.IO
Imports Microsoft.Web.Services2.Dime
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' This XML namespace qualifies every SOAP message and WSDL element of the service. Changing it
''' breaks every client proxy generated against it.
''' </summary>
<System.Web.Services.WebService(Namespace:="http://tempuri.org/TORMEVEL/Capture")> _
Public Class Capture
	Inherits WebService.clsUploadWebServiceBase

	' Component Designer generated variable
	Private components As IContainer

	Private Const cstr_COLUMNNAME_FILTERID As String = "FilterID"
	Private Const cstr_COLUMNNAME_AGENTID As String = "AgentID"
	Private Const cstr_COLUMNNAME_ID As String = "ID"
	Private Const cstr_COLUMNNAME_MACHINENAME As String = "MachineName"
	Private Const cstr_COLUMNNAME_IP As String = "IP"
	Private Const cstr_CONFIGTOOL_STATUS As String = "CaptureGlobal"

	''' <summary>
	''' This is not marked as flags, yet BOTH equals CAPTURING Or UPLOADING (1 Or 2 = 3). The XML
	''' serializer cannot write a value that is not a named member, so such a value cannot be
	''' returned from or passed through a web method.
	''' </summary>
	Public Enum enumAgentMode
		NONE = 0
		CAPTURING = 1
		UPLOADING = 2
		BOTH = 3
	End Enum

	''' <summary>
	''' Members are powers of two so states combine with Or and are tested with And. For example,
	''' RUNNING Or REFRESHING is 8 + 32 = 40, and (status And RUNNING) &lt;&gt; 0 holds for it. No
	''' member is 0, so an unset status matches no flag. The XML serializer writes a combined value
	''' as its member names separated by spaces, so renaming a member changes what goes over the
	''' wire.
	''' </summary>
	<FlagsAttribute()> _
	Public Enum enumAgentStatus
		[STOPPING] = 1
		[STOPPED] = 2
		[STARTING] = 4
		[RUNNING] = 8
		[ERRORED] = 16
		[REFRESHING] = 32
	End Enum

	''' <summary>
	''' Same pattern as enumAgentStatus: RUNNING Or INITIAL_SWEEP is 4 + 32 = 36. A new member must
	''' take the next unused power of two (64), or it overlaps existing flags.
	''' </summary>
	<FlagsAttribute()> _
	Public Enum enumFilterStatus
		[NEW] = 1
		[CHANGING] = 2
		[RUNNING] = 4
		[STOPPED] = 8
		''' <summary>
		''' Error is a keyword, so the brackets are needed here; on the other members they have no
		''' effect.
		''' </summary>
		[ERROR] = 16
    [INITIAL_SWEEP] = 32
	End Enum

	''' <summary>
	''' NONE is 0, so an unassigned field or variable of this type equals NONE. MatchType,
	''' EDOCDuplicate and AbstractType follow the same rule.
	''' </summary>
	Public Enum NoMatchType
		NONE = 0
		METADATAPROFILE = 1
		EDOC = 2
		TAG = 3
	End Enum

	Public Enum MatchType
		NONE = 0
		LATEST = 1
	End Enum

	Public Enum EDOCDuplicate
		NONE = 0
		[NEW_VERSION_LATEST] = 1
		[NEW_VERSION_ALL] = 2
		[NEW_EDOC] = 3
	End Enum

	Public Enum AbstractType
		NONE = 0
		USEFIRST = 1
		USELAST = 2
		LINES = 3
		CUSTOM = 4
		AUTOMATIC = 5
	End Enum

	''' <summary>
	''' Here the zero member is FILENAME, so an unassigned variable of this type equals FILENAME.
	''' </summary>
	Public Enum ExternalIDType
		[FILENAME] = 0
		RULESNAME = 1
		CUSTOM = 2
	End Enum

  ''' <summary>
  ''' No explicit values are given, so New is 0, Current 1 and Expired 2. Inserting a member before
  ''' Expired renumbers every member after it.
  ''' </summary>
  Public Enum enumLicenseStatus
    ''' <summary>
    ''' The brackets are needed because New is a keyword; they do not become part of the member
    ''' name.
    ''' </summary>
    [New]
    Current
    Expired
  End Enum

#Region "Stored Procedures"
  ''' <summary>
  ''' Numbering starts at 1, so the default value 0 of a variable of this type is not a named
  ''' member.
  ''' </summary>
  Public Enum enumStoredProcedures
    CAPTURE_AGENTS_INSERT = 1
    CAPTURE_FILTERS_INSERT = 2
  End Enum
#End Region

  Public Sub New()
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
  End Sub

  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
  End Sub

  Protected Overrides Sub InitialiseMembers()
  End Sub

  Protected Overrides Function GetValidClients() As clsClientDictionary
    Return Nothing
  End Function

  ''' <summary>
  ''' EnableSession gives each call access to the caller's ASP.NET session. That session persists
  ''' between calls only if the client sends the session cookie back. ASP.NET runs requests that
  ''' share one read-write session one at a time. ByRef parameters such as strErrorMessage travel
  ''' back to the client in the SOAP response.
  ''' </summary>
  <WebMethod(EnableSession:=True)> _
  Public Function VALIDATE_K1_INSTALLATION(ByVal strAppVar As String, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function HAS_EXCLUSIVE_LOCK() As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function IS_AGENT_REGISTERED(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DOES_AGENT_EXIST(ByVal strMachineName As String, ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function REGISTER_AGENT(ByVal strMachineName As String, _
      ByVal intPort As Integer, _
      ByVal intEAT As Integer, _
      ByVal strWorkingDirectory As String, _
      ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_AGENTS(ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_AGENT(ByVal intID As Integer, _
      ByVal intPort As Integer, _
      ByVal intEAT As Integer, _
      ByVal eMode As enumAgentMode, _
      ByVal intMaxConnections As Integer, _
      ByVal strWorkingDirectory As String, _
      ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  ''' <summary>
  ''' ASMX needs a distinct MessageName for each overload of a web method. "UPDATE_AGENT2" is the
  ''' SOAP operation name clients call, so renaming it breaks proxies built against this service.
  ''' Removing it stops the service description from being built.
  ''' </summary>
  <WebMethod(MessageName:="UPDATE_AGENT2", EnableSession:=True)> _
  Public Function UPDATE_AGENT(ByVal intID As Integer, ByVal eStatus As enumAgentStatus, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UNREGISTER_AGENT(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_AGENT(ByVal intAgentID As Integer, ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_AGENT_FILTERS(ByVal intAgentID As Integer, ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_FILTER(ByVal intFilterID As Integer, _
      ByVal strMonitoredDirectory As String, _
      ByVal intExtensionID As Integer, _
      ByVal blnIntialSweep As Boolean, _
      ByVal blnAlwaysSweep As Boolean, _
      ByVal blnIncludeSubDir As Boolean, _
      ByVal strExcludeString As String, _
      ByVal eExcludeAttributes As Integer, _
      ByVal eStatus As enumFilterStatus, _
      ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  ''' <summary>
  ''' Same rule as UPDATE_AGENT2: each UPDATE_FILTER overload is reached on the wire only through
  ''' its own MessageName.
  ''' </summary>
  <WebMethod(EnableSession:=True, MessageName:="UPDATE_FILTER2")> _
  Public Function UPDATE_FILTER(ByVal intFilterID As Integer, _
      ByVal eStatus As enumFilterStatus, _
      ByVal dtLastUpdated As DateTime, _
      ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  ''' <summary>
  ''' This differs from the UPDATE_FILTER2 operation only in the second parameter, a Boolean instead
  ''' of a status enum. On the wire the two are told apart by message name alone.
  ''' </summary>
  <WebMethod(EnableSession:=True, MessageName:="UPDATE_FILTER3")> _
  Public Function UPDATE_FILTER(ByVal intFilterID As Integer, _
      ByVal blnIntialSweep As Boolean, _
      ByVal dtLastUpdated As DateTime, _
      ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  ''' <summary>
  ''' Both status parameters are enumFilterStatus flags, so either may carry a combination such as
  ''' 36 rather than a single member.
  ''' </summary>
  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_FILTERS(ByVal arrFilterID() As Integer, _
      ByVal eStatus As enumFilterStatus, _
      ByVal ePendingStatus As enumFilterStatus, _
      ByVal dtLastUpdated As DateTime, _
      ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_FILTER(ByVal intAgentID As Integer, _
		ByVal strMonitoredDirectory As String, _
		ByVal intExtensionID As Integer, _
		ByVal blnInitialSweep As Boolean, _
		ByVal blnAlwaysSweep As Boolean, _
    ByVal blnSubDir As Boolean, _
    ByVal strExcludeString As String, _
    ByVal eExcludeAttributes As Integer, _
		ByVal eStatus As enumFilterStatus, _
		ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_FILTER(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_FILTERS(ByVal intAgentID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_FILTER_RULES(ByVal intFilterID As Integer, ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_ORPHAN_FILTERS(ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_FILTER_RULES(ByVal intFilterID As Integer, ByVal intRuleID As Integer, ByVal intRank As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function INSERT_FILTER_RULES(ByVal intFilterID As Integer, ByVal intRuleID As Integer, ByVal intRank As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_FILTER_RULES(ByVal intFilterID As Integer, ByVal intRuleID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_RULE(ByVal strRuleName As String, _
      ByVal strDescription As String, _
      ByVal eNoMatchType As NoMatchType, _
      ByVal intNoMatchSecurityID As Integer, _
      ByVal intNoMatchMDPID As Integer, _
      ByVal strNoMatchCloneExternalID As String, _
      ByVal eMatchType As MatchType, _
      ByVal intMatchTagID As Integer, _
      ByVal intMatchSecurityID As Integer, _
      ByVal eEDOCDuplicate As EDOCDuplicate, _
      ByVal eAbstractType As AbstractType, _
      ByVal intAbstractLength As Integer, _
      ByVal strAbstractText As String, _
      ByVal blnAbstractRemoveStopWords As Boolean, _
      ByVal eExternalIDType As ExternalIDType, _
      ByVal strCustomExternalID As String, _
      ByVal intEDOCType As Integer, _
      ByVal intDocumentTypeID As Integer, _
      ByVal blnCaptureAll As Boolean, _
      ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_RULE(ByVal intID As Integer, _
      ByVal strRuleName As String, _
      ByVal strDescription As String, _
      ByVal eNoMatchType As NoMatchType, _
      ByVal intNoMatchSecurityID As Integer, _
      ByVal intNoMatchMDPID As Integer, _
      ByVal strNoMatchCloneExternalID As String, _
      ByVal eMatchType As MatchType, _
      ByVal intMatchTagID As Integer, _
      ByVal intMatchSecurityID As Integer, _
      ByVal eEDOCDuplicate As EDOCDuplicate, _
      ByVal eAbstractType As AbstractType, _
      ByVal intAbstractLength As Integer, _
      ByVal strAbstractText As String, _
      ByVal blnAbstractRemoveStopWords As Boolean, _
      ByVal eExternalIDType As ExternalIDType, _
      ByVal strCustomExternalID As String, _
      ByVal intEDOCType As Integer, _
      ByVal intDocumentTypeID As Integer, _
      ByVal blnCaptureAll As Boolean, _
      ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_RULES(ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_RULE_ATTRIBUTES(ByVal intRuleID As Integer, ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_RULE_ATTRIBUTE(ByVal intRuleID As Integer, ByVal strAttribute As String, ByVal strValue As String, ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_RULE_ATTRIBUTE(ByVal intID As Integer, ByVal strValue As String, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE_ATTRIBUTE(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_RULE_KEYWORDS(ByVal intRuleID As Integer, ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_RULE_KEYWORD(ByVal intRuleID As Integer, _
      ByVal strKeyword As String, _
      ByVal intStartSearch As Integer, _
      ByVal intEndSearch As Integer, _
      ByVal intRank As Integer, _
      ByVal intExpressionOperator As Integer, _
      ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_RULE_KEYWORD(ByVal intID As Integer, _
      ByVal strKeyword As String, _
      ByVal intStartSearch As Integer, _
      ByVal intEndSearch As Integer, _
      ByVal intRank As Integer, _
      ByVal intExpressionOperator As Integer, _
      ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE_KEYWORD(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_RULE_TAGS(ByVal intRuleID As Integer, ByVal strTableName As String, ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_RULE_TAG(ByVal intRuleID As Integer, ByVal intTagID As Integer, ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE_TAG(ByVal intRuleID As Integer, ByVal intTagID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_RULE_SEEDLIST(ByVal intRuleID As Integer, ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_RULE_SEEDWORD(ByVal intRuleID As Integer, ByVal intSeedListID As Integer, ByVal intValue As Integer, ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_RULE_SEEDWORD(ByVal intRuleID As Integer, ByVal intSeedListID As Integer, ByVal intValue As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE_SEEDWORD(ByVal intRuleID As Integer, ByVal intSeedListID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_EXTENSIONS(ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_EXTENSION(ByVal strExtension As String, ByVal strExcludeString As String, ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_EXTENSION(ByVal intID As Integer, ByVal strExtension As String, ByVal strExcludeString As String, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_EXTENSION(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function LOAD_TAGS(ByVal strTableName As String, ByVal intUserProfile As Integer, ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_TAG(ByVal intTagID As String, ByVal strTag As String, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_TAG_FIELDS(ByVal strTableName As String, ByRef strErrorMessage As String) As ArrayList
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_GLOBAL_SEEDLIST(ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_GLOBAL_SEEDLIST_WORD(ByVal strWord As String, ByVal intValue As Integer, ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_GLOBAL_SEEDLIST_WORD(ByVal intID As Integer, ByVal strWord As String, ByVal intValue As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_GLOBAL_SEEDLIST_WORD(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_STOPWORDS(ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_STOPWORD(ByVal strWord As String, ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_STOPWORD(ByVal intID As Integer, ByVal strWord As String, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_STOPWORD(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_LINE_PARAGRAPH(ByVal intRuleID As Integer, ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_LINE_PARAGRAPH(ByVal intRuleID As Integer, _
      ByVal intLine As Integer, _
      ByVal intParagraph As Integer, _
      ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_LINE_PARAGRAPH(ByVal intID As Integer, _
      ByVal intLine As Integer, _
      ByVal intParagraph As Integer, _
      ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_LINE_PARAGRAPH(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE_LINE_PARAGRAPHS(ByVal intRuleID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_EMAILS(ByRef strErrorMessage As String) As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_EMAIL(ByVal intPersonID As Integer, ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_EMAIL(ByVal intPersonID As Integer, ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_CONFIGURATIONS(ByVal blnReportExceptions As Boolean, _
      ByVal blnReportErrors As Boolean, _
      ByVal intReportStatistics As Integer, _
      ByVal intReportStyle As Integer, _
      ByVal strEmailServer As String, _
      ByRef strErrorMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function INSERT_CONFIGURATIONS(ByVal blnReportExceptions As Boolean, _
      ByVal blnReportErrors As Boolean, _
      ByVal intReportStatistics As Integer, _
      ByVal intReportStyle As Integer, _
      ByVal strEmailServer As String, _
      ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_CONFIGURATIONS() As DataSet
    Return Nothing
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function REGISTER_USER(ByVal strAppVar As String, _
      ByVal strLicenseFile As String, _
      ByVal strCreatedBy As String, _
      ByRef strNominatedSecurityID As String, _
      ByRef strWarningMessage As String) As Integer
    Return 0
  End Function

  ''' <summary>
  ''' As a Sub, this operation's response carries no return value. An exception that escapes reaches
  ''' the client as a SOAP fault.
  ''' </summary>
  <WebMethod(EnableSession:=True)> _
  Public Sub DELETE_LICENSE(ByVal intProfileID As String, ByVal strAppVar As String, ByVal strCreatedBy As String)
  End Sub

  <WebMethod(EnableSession:=True)> _
  Public Function REFRESH_LICENSE() As Integer
    Return 0
  End Function

  ''' <summary>
  ''' All three ByRef values are written into the SOAP response alongside the Boolean result.
  ''' </summary>
  <WebMethod(EnableSession:=True)> _
  Public Function GET_LICENSE_INFO(ByRef intTotalRemaining As Integer, ByRef intTotalDocs As Integer, ByRef strMessage As String) As Boolean
    Return False
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function VALIDATE_CLONE_EXTERNALID(ByVal intMDPID As Integer, ByVal strCloneExternalID As String, ByVal intUserProfileID As Integer, ByRef strError As String) As Boolean
    Return False
  End Function

  ''' <summary> Configuration Tool running on client </summary>
  Public Shared Function ConfigToolRunning(ByVal Application As System.Web.HttpApplicationState) As Boolean
    Return False
  End Function

  ''' <summary> Gets the IP Address of the callee </summary>
  Private Function GetIPAddress() As String
    Return Nothing
  End Function

  Private Function HasExclusiveLock() As Boolean
    Return False
  End Function

  ''' <summary> Begin config tool </summary>
  Private Function ConfigToolStart(ByVal strUser As String) As String
    Return Nothing
  End Function

  Private Function ConfigToolRefresh(ByVal strUser As String) As Boolean
    Return False
  End Function

  Private Function ConfigToolClose(ByVal strUser As String) As Boolean
    Return False
  End Function

  Private Sub UpdateConfigToolGlobalVar(ByVal objDRMStatus As clsDRMStatus, ByVal strUser As String, ByVal blnInUse As Boolean)
  End Sub

  Private Sub DeleteRule(ByVal intID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
  End Sub

  Private Sub DeleteRuleAttributes(ByVal intID As Integer, ByVal intRuleID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
  End Sub

  Private Sub DeleteRuleKeywords(ByVal intID As Integer, ByVal intRuleID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
  End Sub

  Private Sub DeleteAbstractLineParagraphs(ByVal intID As Integer, ByVal intRuleID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
  End Sub

  Private Sub DeleteRuleSeedList(ByVal intID As Integer, ByVal intRuleID As Integer, ByVal intSeedListID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
  End Sub

  Private Sub DeleteFilter(ByVal intID As Integer, ByVal intAgentID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
  End Sub

  Private Sub DeleteLinkedRuleTags(ByVal intTagID As Integer, ByVal intRuleID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
  End Sub

  Private Sub DeleteLinkedFilterRules(ByVal intFilterID As Integer, ByVal intAgentID As Integer, ByVal intRuleID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
  End Sub

  Private Function CreateForeignKeyParameter(ByVal strName As String, ByVal intValue As Integer) As clsDBParameter
    Return Nothing
  End Function

  Public Sub SynchroniseTags(ByVal objTable As clsTable, ByVal strPrefix As String)
  End Sub

  Private Function GetTagFields(ByVal objTable As clsTable, ByVal blnDatabaseName As Boolean) As ArrayList
    Return Nothing
  End Function

  ''' <summary> Gets a list of tags that are not valid </summary>
  Private Function GetInvalidTagFields(ByVal objTable As clsTable) As ArrayList
    Return Nothing
  End Function

  ''' <summary>
  ''' ByRef lets this method replace the caller's ArrayList itself, not only change its contents.
  ''' </summary>
  Private Sub GetLicenseTotals(ByVal strXML As String, ByVal strTopNode As String, ByRef arrSerialNumbers As ArrayList, ByRef intTotalDocs As Integer, ByRef intTotalRemaining As Integer)
  End Sub

  ''' <summary> Gets the attribute requested from a node </summary>
  Private Function GetAttribute(ByVal objNode As XmlNode, ByVal strAttribute As String, ByVal objDefault As Object) As Object
    Return Nothing
  End Function

  Private Function GetNode(ByVal objNode As XmlNode, ByVal strNode As String, ByVal objDefault As Object) As Object
    Return Nothing
  End Function

  Private Function GetCounterTableXML() As String
    Return Nothing
  End Function

  ''' <summary>
  ''' Overloads keeps any SAVE_UPLOADED_FILE inherited from the base class visible instead of
  ''' shadowing it by name, and MessageName gives this overload its own SOAP operation. A Double
  ''' holds whole numbers exactly only up to 2^53 (9,007,199,254,740,992), which bounds the offset
  ''' it can carry without rounding.
  ''' </summary>
  <WebMethod(EnableSession:=True, MessageName:="SAVE_UPLOADED_FILE2")> _
  Public Overloads Function SAVE_UPLOADED_FILE(ByVal intFilterID As Integer, _
      ByVal dblOffset As Double, _
      ByVal dtCreatedDate As DateTime, _
      ByVal strSessionVar As String, _
      ByRef strErrMsg As String) As Integer
    Return 0
  End Function

  ''' <summary>
  ''' dblOffset has the same 2^53 limit on exact whole numbers as in SAVE_UPLOADED_FILE.
  ''' </summary>
  Private Function AddToQueue(ByVal intFilterID As Integer, _
      ByVal strFilePath As String, _
      ByVal strFileName As String, _
      ByVal strOriginalPath As String, _
      ByVal dtCreatedDate As DateTime, _
      ByVal dtModifiedDate As DateTime, _
      ByVal dblOffset As Double, _
      ByVal strContentType As String, _
      ByVal objTransaction As clsTransaction, _
      ByRef strErrorMessage As String) As Integer
    Return 0
  End Function

End Class
