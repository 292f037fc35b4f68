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

	''' <summary>
	''' Name of the key column read back from the rows that GetRows returns, and of the column
	''' GetList compares in UNREGISTER_AGENT and DELETE_FILTERS.
	''' </summary>
	Private Const cstr_COLUMNNAME_FILTERID As String = "FilterID"
	Private Const cstr_COLUMNNAME_AGENTID As String = "AgentID"
	''' <summary>
	''' Every table read through GetRows is sorted on this column, so each of those tables must have
	''' it.
	''' </summary>
	Private Const cstr_COLUMNNAME_ID As String = "ID"
	Private Const cstr_COLUMNNAME_MACHINENAME As String = "MachineName"
	Private Const cstr_COLUMNNAME_IP As String = "IP"
	''' <summary>
	''' Key of the single Application state entry that records whose configuration tool holds the
	''' exclusive lock. Application state is shared by every session of the application, so there is
	''' one lock for the whole server, not one per session.
	''' </summary>
	Private Const cstr_CONFIGTOOL_STATUS As String = "CaptureGlobal"

	''' <summary>
	''' This is not marked as flags, yet BOTH equals CAPTURING Or UPLOADING (1 Or 2 = 3). The XML
	''' serializer cannot write a value that is not a named member, so such a value cannot be
	''' returned from or passed through a web method.
	''' </summary>
	Public Enum enumAgentMode
		''' <summary>
		''' REGISTER_AGENT stores this as the Mode of every newly registered agent.
		''' </summary>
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
		''' <summary>
		''' REGISTER_AGENT stores this (2) as the Status of every newly registered agent. The
		''' UPDATE_AGENT2 operation later replaces the whole value rather than combining flags with
		''' it.
		''' </summary>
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
		''' <summary>
		''' A filter that is running and also sweeping has status 36 (RUNNING Or INITIAL_SWEEP). A
		''' test for a single state must therefore use And, not equality.
		''' </summary>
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
		''' <summary>
		''' Rule rows store this value as an integer through CInt, so the numbers, not the names,
		''' are what the NoMatchType column holds.
		''' </summary>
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
		''' <summary>
		''' ADD_RULE and UPDATE_RULE write AbstractLength and AbstractText whichever member is
		''' chosen, so those columns may hold values that the chosen type ignores.
		''' </summary>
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
    ''' <summary>
    ''' REFRESH_LICENSE returns Current (1) or Expired (2). No code here returns New (0).
    ''' </summary>
    Current
    Expired
  End Enum

#Region "Stored Procedures"
  ''' <summary>
  ''' Numbering starts at 1, so the default value 0 of a variable of this type is not a named
  ''' member.
  ''' </summary>
  Public Enum enumStoredProcedures
    ''' <summary>
    ''' Numbering starts at 1.
    ''' </summary>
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

  ''' <summary>
  ''' The lock is taken only when a token user name is present and no tool holds it yet. A call
  ''' without a user name, or one made while another tool is running, leaves Application state as it
  ''' is.
  ''' </summary>
  Protected Overrides Sub InitialiseMembers()
    ' The configuration tool that logs on takes the exclusive lock when it is free.
    If GetTokenUserName() <> "" AndAlso Not ConfigToolRunning(Application) Then ConfigToolStart(GetTokenUserName())
  End Sub

  ''' <summary>
  ''' A new collection is built on each call, holding the identifiers of the three clients this
  ''' service accepts: the capture agent, the configuration tool and the queue processor.
  ''' </summary>
  Protected Overrides Function GetValidClients() As clsClientDictionary
    Dim colClients As New clsClientDictionary
    colClients.Add(WebServiceClients.cCAPTURE_AGENT)
    colClients.Add(WebServiceClients.cCAPTURE_CONFIGTOOL)
    colClients.Add(WebServiceClients.cCAPTURE_QUEUE_PROCESSOR)
    Return colClients
  End Function

  ''' <summary>
  ''' EnableSession gives each call access to the caller's ASP.NET session. That session persists
  ''' between calls only if the client sends the session cookie back. ASP.NET runs requests that
  ''' share one read-write session one at a time. ByRef parameters such as strErrorMessage travel
  ''' back to the client in the SOAP response.
  ''' </summary>
  <WebMethod(EnableSession:=True)> _
  Public Function VALIDATE_K1_INSTALLATION(ByVal strAppVar As String, ByRef strErrorMessage As String) As Boolean
    ' Every web method starts with this check. When Validate fails, a SOAP fault with the client
    ' fault code is thrown before any work is done, so no ByRef value such as strErrorMessage is
    ' written back.
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' Installation is checked against the fixed capture licence file. REGISTER_USER performs the
    ' same check with a licence file supplied by the caller.
    Return CheckProperInstallation(GetUserProfile(), strAppVar, clsSystemFiles.cstrLICENCE_FILE_CAPTURE, strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function HAS_EXCLUSIVE_LOCK() As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' This call can take the lock as well as test it: when no tool is holding it, the caller
    ' becomes the holder and True is returned.
    Return HasExclusiveLock()
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function IS_AGENT_REGISTERED(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' A read error makes GetRows return Nothing with strErrorMessage set, so the result is False
    ' both for an unknown ID and for a failed read. The message is what tells them apart.
    Dim objDS As DataSet = GetRows(gobjDatabase.SystemTable.cCAPTUREAGENTS, strErrorMessage, New clsDBParameter("ID", intID))
    Return objDS IsNot Nothing AndAlso objDS.Tables(0).Rows.Count > 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DOES_AGENT_EXIST(ByVal strMachineName As String, ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Dim objDS As DataSet = GetRows(gobjDatabase.SystemTable.cCAPTUREAGENTS, strErrorMessage, New clsDBParameter("MachineName", strMachineName))
    ' 0 is returned both when there is no match and when the read fails. When several agents share
    ' a machine name, GetRows sorts on ID, so the lowest ID is returned.
    If objDS Is Nothing OrElse objDS.Tables(0).Rows.Count = 0 Then Return 0
    Return CInt(objDS.Tables(0).Rows(0)(cstr_COLUMNNAME_ID))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function REGISTER_AGENT(ByVal strMachineName As String, _
      ByVal intPort As Integer, _
      ByVal intEAT As Integer, _
      ByVal strWorkingDirectory As String, _
      ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The IP stored is the address of the connection making this call, not one supplied by the
    ' client. A new agent starts with Mode NONE (0) and Status STOPPED (2). The result is whatever
    ' AddRow returns; INSERT_FILTER_RULES treats a value above 0 as success.
    Return AddRow(gobjDatabase.SystemTable.cCAPTUREAGENTS, strErrorMessage, New clsDBParameter("MachineName", strMachineName), New clsDBParameter("IP", GetIPAddress()), New clsDBParameter("Port", intPort), New clsDBParameter("EAT", intEAT), _
     New clsDBParameter("WorkingDirectory", strWorkingDirectory), New clsDBParameter("Mode", CInt(enumAgentMode.NONE)), New clsDBParameter("Status", CInt(enumAgentStatus.STOPPED)))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_AGENTS(ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return GetRows(gobjDatabase.SystemTable.cCAPTUREAGENTS, strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_AGENT(ByVal intID As Integer, _
      ByVal intPort As Integer, _
      ByVal intEAT As Integer, _
      ByVal eMode As enumAgentMode, _
      ByVal intMaxConnections As Integer, _
      ByVal strWorkingDirectory As String, _
      ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' Status is not among the columns written here; the UPDATE_AGENT2 operation sets it on its
    ' own.
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTUREAGENTS, intID, strErrorMessage, New clsDBParameter("Port", intPort), New clsDBParameter("EAT", intEAT), New clsDBParameter("Mode", CInt(eMode)), _
     New clsDBParameter("MaxConnections", intMaxConnections), New clsDBParameter("WorkingDirectory", strWorkingDirectory))
  End Function

  ''' <summary>
  ''' ASMX needs a distinct MessageName for each overload of a web method. "UPDATE_AGENT2" is the
  ''' SOAP operation name clients call, so renaming it breaks proxies built against this service.
  ''' Removing it stops the service description from being built.
  ''' </summary>
  <WebMethod(MessageName:="UPDATE_AGENT2", EnableSession:=True)> _
  Public Function UPDATE_AGENT(ByVal intID As Integer, ByVal eStatus As enumAgentStatus, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The Status column is overwritten with the whole flag value. For example, RUNNING Or
    ' REFRESHING is stored as 40.
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTUREAGENTS, intID, strErrorMessage, New clsDBParameter("Status", CInt(eStatus)))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UNREGISTER_AGENT(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    ' The filters are found and deleted inside the same transaction as the agent row. A failure
    ' anywhere rolls back every delete, and the agent row goes last, after all of its filters.
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The agent goes with its filters.
    Return InTransaction(Sub(objDatabase, objTransaction)
                           For Each objDR As DataRow In objDatabase.GetList(gobjDatabase.SystemTable.cCAPTUREFILTERS, cstr_COLUMNNAME_AGENTID, intID, objTransaction).Rows
                             ' The filter ID and the agent ID are both passed, so each delete is
                             ' limited to rows that match both.
                             DeleteFilter(CInt(objDR(cstr_COLUMNNAME_ID)), intID, objDatabase, objTransaction)
                           Next
                           DeleteRows(gobjDatabase.SystemTable.cCAPTUREAGENTS, objTransaction, New clsDBParameter("ID", intID))
                         End Sub, strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_AGENT(ByVal intAgentID As Integer, ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return GetRows(gobjDatabase.SystemTable.cCAPTUREAGENTS, strErrorMessage, New clsDBParameter("ID", intAgentID))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_AGENT_FILTERS(ByVal intAgentID As Integer, ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' Filters are matched on AgentID with a plain parameter, so an agent ID of 0 selects rows
    ' whose AgentID equals 0, not rows where it is null.
    Return GetRows(gobjDatabase.SystemTable.cCAPTUREFILTERS, strErrorMessage, New clsDBParameter("AgentID", intAgentID))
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
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' An extension ID of 0 or less is stored as null through CreateForeignKeyParameter. The status
    ' is stored as its integer flag value.
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTUREFILTERS, intFilterID, strErrorMessage, New clsDBParameter("MonitoredDirectory", strMonitoredDirectory), CreateForeignKeyParameter("ExtensionID", intExtensionID), _
     New clsDBParameter("InitialSweep", blnIntialSweep), New clsDBParameter("AlwaysSweep", blnAlwaysSweep), New clsDBParameter("IncludeSubDir", blnIncludeSubDir), New clsDBParameter("ExcludeString", strExcludeString), _
     New clsDBParameter("ExcludeAttributes", eExcludeAttributes), New clsDBParameter("Status", CInt(eStatus)))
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
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' LastUpdated is written from the client's value, not from the server clock.
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTUREFILTERS, intFilterID, strErrorMessage, New clsDBParameter("Status", CInt(eStatus)), New clsDBParameter("LastUpdated", dtLastUpdated))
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
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' This differs from UPDATE_FILTER2 in the columns it writes: InitialSweep instead of Status.
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTUREFILTERS, intFilterID, strErrorMessage, New clsDBParameter("InitialSweep", blnIntialSweep), New clsDBParameter("LastUpdated", dtLastUpdated))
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
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' Each filter is updated on its own, outside any transaction. When one update fails, False is
    ' returned with its message, and the rows already updated keep their new values. An empty
    ' array writes nothing and returns True.
    For Each intFilterID As Integer In arrFilterID
      If Not UpdateRow(gobjDatabase.SystemTable.cCAPTUREFILTERS, intFilterID, strErrorMessage, New clsDBParameter("Status", CInt(eStatus)), New clsDBParameter("PendingStatus", CInt(ePendingStatus)), New clsDBParameter("LastUpdated", dtLastUpdated)) Then Return False
    Next
    Return True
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
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' AddRow's result is returned to the client as it stands. Like UPDATE_FILTER, an ExtensionID
    ' of 0 or less becomes null.
    Return AddRow(gobjDatabase.SystemTable.cCAPTUREFILTERS, strErrorMessage, New clsDBParameter("AgentID", intAgentID), New clsDBParameter("MonitoredDirectory", strMonitoredDirectory), CreateForeignKeyParameter("ExtensionID", intExtensionID), _
     New clsDBParameter("InitialSweep", blnInitialSweep), New clsDBParameter("AlwaysSweep", blnAlwaysSweep), New clsDBParameter("IncludeSubDir", blnSubDir), New clsDBParameter("ExcludeString", strExcludeString), _
     New clsDBParameter("ExcludeAttributes", eExcludeAttributes), New clsDBParameter("Status", CInt(eStatus)))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_FILTER(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The agent is given as 0, which turns into a null and is left out of the WHERE clause, so the
    ' filter is selected by ID alone. With an ID of 0 as well, both deletes have no condition,
    ' nothing is removed and True is returned.
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteFilter(intID, 0, objDatabase, objTransaction), strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_FILTERS(ByVal intAgentID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return InTransaction(Sub(objDatabase, objTransaction)
                           For Each objDR As DataRow In objDatabase.GetList(gobjDatabase.SystemTable.cCAPTUREFILTERS, cstr_COLUMNNAME_AGENTID, intAgentID, objTransaction).Rows
                             ' Each filter is deleted through the same path as DELETE_FILTER, but
                             ' here the agent ID is passed as well. The agent row itself stays,
                             ' unlike in UNREGISTER_AGENT.
                             DeleteFilter(CInt(objDR(cstr_COLUMNNAME_ID)), intAgentID, objDatabase, objTransaction)
                           Next
                         End Sub, strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_FILTER_RULES(ByVal intFilterID As Integer, ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return GetRows(gobjDatabase.SystemTable.cCAPTUREFILTERRULES, strErrorMessage, New clsDBParameter("FilterID", intFilterID))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_ORPHAN_FILTERS(ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The filters whose agent is gone.
    Try
      Dim objDS As New DataSet
      ' The stored procedure decides which filters count as orphans. The table keeps its default
      ' name, not the system table name that GetRows would assign.
      objDS.Tables.Add(GetDatabaseObject().GetDataTable(GetDatabaseObject().SystemStoredProcedure.cCAPTURE_GETORPHAN))
      Return objDS
    Catch ex As Exception
      strErrorMessage = ex.Message
      Return Nothing
    End Try
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_FILTER_RULES(ByVal intFilterID As Integer, ByVal intRuleID As Integer, ByVal intRank As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Try
      ' The three values are bound in array order, so p0 is the rank, p1 the filter and p2 the
      ' rule. Reordering the array without renaming the parameters would write the wrong columns.
      ' False is returned with strErrorMessage left as it was when no link matches.
      Return GetDatabaseObject().ExecuteByValues("UPDATE " & GetDatabaseObject().SQLWord(gobjDatabase.SystemTable.cCAPTUREFILTERRULES) & " SET Rank = " & GetDatabaseObject().ParameterName("p0") & _
       " WHERE FilterID = " & GetDatabaseObject().ParameterName("p1") & " AND RuleID = " & GetDatabaseObject().ParameterName("p2"), New Object() {intRank, intFilterID, intRuleID}, Nothing) > 0
    Catch ex As Exception
      strErrorMessage = ex.Message
      Return False
    End Try
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function INSERT_FILTER_RULES(ByVal intFilterID As Integer, ByVal intRuleID As Integer, ByVal intRank As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The AddRow result is reduced to a Boolean here, whereas the other Add methods return it as
    ' an integer.
    Return AddRow(gobjDatabase.SystemTable.cCAPTUREFILTERRULES, strErrorMessage, New clsDBParameter("FilterID", intFilterID), New clsDBParameter("RuleID", intRuleID), New clsDBParameter("Rank", intRank)) > 0
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_FILTER_RULES(ByVal intFilterID As Integer, ByVal intRuleID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' With a rule ID of 0, the rule condition is dropped and every rule link of the filter is
    ' deleted. With a filter ID of 0, every filter's link to the rule is deleted.
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteLinkedFilterRules(intFilterID, 0, intRuleID, objDatabase, objTransaction), strErrorMessage)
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
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' Five of the ID arguments go through CreateForeignKeyParameter, so 0 or a negative value is
    ' stored as null. EDOCType is stored as given, and 0 stays 0.
    Return AddRow(gobjDatabase.SystemTable.cCAPTURERULES, strErrorMessage, New clsDBParameter("Name", strRuleName), New clsDBParameter("Description", strDescription), New clsDBParameter("NoMatchType", CInt(eNoMatchType)), _
     CreateForeignKeyParameter("NoMatchSecurityID", intNoMatchSecurityID), CreateForeignKeyParameter("NoMatchMDPID", intNoMatchMDPID), New clsDBParameter("NoMatchCloneExternalID", strNoMatchCloneExternalID), _
     New clsDBParameter("MatchType", CInt(eMatchType)), CreateForeignKeyParameter("MatchTagID", intMatchTagID), CreateForeignKeyParameter("MatchSecurityID", intMatchSecurityID), _
     New clsDBParameter("EDOCDuplicate", CInt(eEDOCDuplicate)), New clsDBParameter("AbstractType", CInt(eAbstractType)), New clsDBParameter("AbstractLength", intAbstractLength), _
     New clsDBParameter("AbstractText", strAbstractText), New clsDBParameter("AbstractRemoveStopWords", blnAbstractRemoveStopWords), New clsDBParameter("ExternalIDType", CInt(eExternalIDType)), _
     New clsDBParameter("CustomExternalID", strCustomExternalID), New clsDBParameter("EDOCType", intEDOCType), CreateForeignKeyParameter("DocumentTypeID", intDocumentTypeID), _
     New clsDBParameter("CaptureAll", blnCaptureAll))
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
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' Every column that ADD_RULE writes is overwritten here. A client that wants to change one
    ' field must send back all the others unchanged.
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTURERULES, intID, strErrorMessage, New clsDBParameter("Name", strRuleName), New clsDBParameter("Description", strDescription), New clsDBParameter("NoMatchType", CInt(eNoMatchType)), _
     CreateForeignKeyParameter("NoMatchSecurityID", intNoMatchSecurityID), CreateForeignKeyParameter("NoMatchMDPID", intNoMatchMDPID), New clsDBParameter("NoMatchCloneExternalID", strNoMatchCloneExternalID), _
     New clsDBParameter("MatchType", CInt(eMatchType)), CreateForeignKeyParameter("MatchTagID", intMatchTagID), CreateForeignKeyParameter("MatchSecurityID", intMatchSecurityID), _
     New clsDBParameter("EDOCDuplicate", CInt(eEDOCDuplicate)), New clsDBParameter("AbstractType", CInt(eAbstractType)), New clsDBParameter("AbstractLength", intAbstractLength), _
     New clsDBParameter("AbstractText", strAbstractText), New clsDBParameter("AbstractRemoveStopWords", blnAbstractRemoveStopWords), New clsDBParameter("ExternalIDType", CInt(eExternalIDType)), _
     New clsDBParameter("CustomExternalID", strCustomExternalID), New clsDBParameter("EDOCType", intEDOCType), CreateForeignKeyParameter("DocumentTypeID", intDocumentTypeID), _
     New clsDBParameter("CaptureAll", blnCaptureAll))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_RULES(ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return GetRows(gobjDatabase.SystemTable.cCAPTURERULES, strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The rule and all of its dependent rows are removed in one transaction, so a rule is never
    ' left half deleted.
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteRule(intID, objDatabase, objTransaction), strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_RULE_ATTRIBUTES(ByVal intRuleID As Integer, ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' Rule attributes are kept in the EDOC attributes table, tied to the rule by RuleID.
    Return GetRows(gobjDatabase.SystemTable.cCAPTUREEDOCATTRIBUTES, strErrorMessage, New clsDBParameter("RuleID", intRuleID))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_RULE_ATTRIBUTE(ByVal intRuleID As Integer, ByVal strAttribute As String, ByVal strValue As String, ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return AddRow(gobjDatabase.SystemTable.cCAPTUREEDOCATTRIBUTES, strErrorMessage, New clsDBParameter("RuleID", intRuleID), New clsDBParameter("Attribute", strAttribute), New clsDBParameter("Value", strValue))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_RULE_ATTRIBUTE(ByVal intID As Integer, ByVal strValue As String, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTUREEDOCATTRIBUTES, intID, strErrorMessage, New clsDBParameter("Value", strValue))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE_ATTRIBUTE(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' A rule ID of 0 drops the rule condition, so only the attribute with this ID is deleted. An
    ' ID of 0 deletes nothing.
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteRuleAttributes(intID, 0, objDatabase, objTransaction), strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_RULE_KEYWORDS(ByVal intRuleID As Integer, ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return GetRows(gobjDatabase.SystemTable.cCAPTUREKEYWORDS, strErrorMessage, New clsDBParameter("RuleID", intRuleID))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_RULE_KEYWORD(ByVal intRuleID As Integer, _
      ByVal strKeyword As String, _
      ByVal intStartSearch As Integer, _
      ByVal intEndSearch As Integer, _
      ByVal intRank As Integer, _
      ByVal intExpressionOperator As Integer, _
      ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' StartSearch, EndSearch, Rank and ExpressionOperator are stored as given, with no range check
    ' here.
    Return AddRow(gobjDatabase.SystemTable.cCAPTUREKEYWORDS, strErrorMessage, New clsDBParameter("RuleID", intRuleID), New clsDBParameter("Keyword", strKeyword), New clsDBParameter("StartSearch", intStartSearch), New clsDBParameter("EndSearch", intEndSearch), _
     New clsDBParameter("Rank", intRank), New clsDBParameter("ExpressionOperator", intExpressionOperator))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_RULE_KEYWORD(ByVal intID As Integer, _
      ByVal strKeyword As String, _
      ByVal intStartSearch As Integer, _
      ByVal intEndSearch As Integer, _
      ByVal intRank As Integer, _
      ByVal intExpressionOperator As Integer, _
      ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTUREKEYWORDS, intID, strErrorMessage, New clsDBParameter("Keyword", strKeyword), New clsDBParameter("StartSearch", intStartSearch), New clsDBParameter("EndSearch", intEndSearch), _
     New clsDBParameter("Rank", intRank), New clsDBParameter("ExpressionOperator", intExpressionOperator))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE_KEYWORD(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The same ID-or-rule choice as in DELETE_RULE_ATTRIBUTE applies, here always by ID.
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteRuleKeywords(intID, 0, objDatabase, objTransaction), strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_RULE_TAGS(ByVal intRuleID As Integer, ByVal strTableName As String, ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The rule's tags on fields of the table.
    Try
      Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
      Dim objDS As New DataSet
      ' Tags are joined to the rule's links, and the link's own ID is returned as LinkID beside
      ' the tag's ID. Rule ID binds to p0 and table name to p1, in array order. Tags of other
      ' tables are excluded even when they are linked to the rule.
      objDS.Tables.Add(objDatabase.GetDataTableByValues("SELECT t.*, l.ID AS LinkID FROM " & objDatabase.SQLWord(gobjDatabase.SystemTable.cCAPTURELINKRULETAGS) & " l, " & objDatabase.SQLWord(gobjDatabase.SystemTable.cCAPTURETAGS) & _
       " t WHERE l.TagID = t.ID AND l.RuleID = " & objDatabase.ParameterName("p0") & " AND t.TableName = " & objDatabase.ParameterName("p1"), New Object() {intRuleID, strTableName}))
      Return objDS
    Catch ex As Exception
      strErrorMessage = ex.Message
      Return Nothing
    End Try
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_RULE_TAG(ByVal intRuleID As Integer, ByVal intTagID As Integer, ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The same rule and tag pair can be added more than once, since no existing link is checked
    ' for here.
    Return AddRow(gobjDatabase.SystemTable.cCAPTURELINKRULETAGS, strErrorMessage, New clsDBParameter("RuleID", intRuleID), New clsDBParameter("TagID", intTagID))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE_TAG(ByVal intRuleID As Integer, ByVal intTagID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' DeleteLinkedRuleTags takes the tag ID first. A tag ID of 0 removes every tag link of the
    ' rule, and a rule ID of 0 removes that tag's links to every rule.
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteLinkedRuleTags(intTagID, intRuleID, objDatabase, objTransaction), strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_RULE_SEEDLIST(ByVal intRuleID As Integer, ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return GetRows(gobjDatabase.SystemTable.cCAPTURERULESSEEDLIST, strErrorMessage, New clsDBParameter("RuleID", intRuleID))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_RULE_SEEDWORD(ByVal intRuleID As Integer, ByVal intSeedListID As Integer, ByVal intValue As Integer, ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' SeedListID refers to a word of the global seed list, and Value is this rule's own value for
    ' that word.
    Return AddRow(gobjDatabase.SystemTable.cCAPTURERULESSEEDLIST, strErrorMessage, New clsDBParameter("RuleID", intRuleID), New clsDBParameter("SeedListID", intSeedListID), New clsDBParameter("Value", intValue))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_RULE_SEEDWORD(ByVal intRuleID As Integer, ByVal intSeedListID As Integer, ByVal intValue As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Try
      ' The row is located by rule and seed list ID, not by its own ID. p0 is the value, p1 the
      ' rule and p2 the seed list ID. When no row matches, False is returned.
      Return GetDatabaseObject().ExecuteByValues("UPDATE " & GetDatabaseObject().SQLWord(gobjDatabase.SystemTable.cCAPTURERULESSEEDLIST) & " SET Value = " & GetDatabaseObject().ParameterName("p0") & _
       " WHERE RuleID = " & GetDatabaseObject().ParameterName("p1") & " AND SeedListID = " & GetDatabaseObject().ParameterName("p2"), New Object() {intValue, intRuleID, intSeedListID}, Nothing) > 0
    Catch ex As Exception
      strErrorMessage = ex.Message
      Return False
    End Try
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE_SEEDWORD(ByVal intRuleID As Integer, ByVal intSeedListID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The row's own ID is passed as 0, so the delete is on rule and seed list ID together. If
    ' either one is 0, the delete widens to every row that matches the other.
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteRuleSeedList(0, intRuleID, intSeedListID, objDatabase, objTransaction), strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_EXTENSIONS(ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return GetRows(gobjDatabase.SystemTable.cCAPTUREEXTENSIONS, strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_EXTENSION(ByVal strExtension As String, ByVal strExcludeString As String, ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return AddRow(gobjDatabase.SystemTable.cCAPTUREEXTENSIONS, strErrorMessage, New clsDBParameter("Extension", strExtension), New clsDBParameter("ExcludeString", strExcludeString))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_EXTENSION(ByVal intID As Integer, ByVal strExtension As String, ByVal strExcludeString As String, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTUREEXTENSIONS, intID, strErrorMessage, New clsDBParameter("Extension", strExtension), New clsDBParameter("ExcludeString", strExcludeString))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_EXTENSION(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' A plain parameter is used here rather than CreateForeignKeyParameter, so an ID of 0 still
    ' gives the condition ID = 0 instead of removing the condition.
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteRows(gobjDatabase.SystemTable.cCAPTUREEXTENSIONS, objTransaction, New clsDBParameter("ID", intID)), strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function LOAD_TAGS(ByVal strTableName As String, ByVal intUserProfile As Integer, ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The table's tags, first brought in line with its fields.
    Dim objTable As clsTable = GetTable_byName(strTableName)
    ' An unknown table and a profile without access return the same message, so the client cannot
    ' tell which case occurred.
    If objTable Is Nothing OrElse Not HasTableAccess(intUserProfile, strTableName) Then
      strErrorMessage = cstrNO_TABLE_ACCESS
      Return Nothing
    End If
    ' The empty prefix means new tags are named by field captions alone. Synchronising writes to
    ' the tags table before the read below, so this read call can add and delete tag rows.
    SynchroniseTags(objTable, "")
    ' objTable.Name is used rather than the name as sent, so tags are read under the table's own
    ' name.
    Return GetRows(gobjDatabase.SystemTable.cCAPTURETAGS, strErrorMessage, New clsDBParameter("TableName", objTable.Name))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_TAG(ByVal intTagID As String, ByVal strTag As String, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The tag ID arrives as a string and CInt converts it. Text that does not form a number throws
    ' before any update, and the exception reaches the client as a SOAP fault.
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTURETAGS, CInt(intTagID), strErrorMessage, New clsDBParameter("Tag", strTag))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_TAG_FIELDS(ByVal strTableName As String, ByRef strErrorMessage As String) As ArrayList
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Dim objTable As clsTable = GetTable_byName(strTableName)
    ' Only the table's existence is checked here; no user profile takes part.
    If objTable Is Nothing Then
      strErrorMessage = cstrNO_TABLE_ACCESS
      Return Nothing
    End If
    ' False selects field captions, not database names, so the list matches what the tags are
    ' named after, not what they store in FieldName.
    Return GetTagFields(objTable, False)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_GLOBAL_SEEDLIST(ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return GetRows(gobjDatabase.SystemTable.cCAPTURESEEDLIST, strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_GLOBAL_SEEDLIST_WORD(ByVal strWord As String, ByVal intValue As Integer, ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return AddRow(gobjDatabase.SystemTable.cCAPTURESEEDLIST, strErrorMessage, New clsDBParameter("Word", strWord), New clsDBParameter("Value", intValue))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_GLOBAL_SEEDLIST_WORD(ByVal intID As Integer, ByVal strWord As String, ByVal intValue As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTURESEEDLIST, intID, strErrorMessage, New clsDBParameter("Word", strWord), New clsDBParameter("Value", intValue))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_GLOBAL_SEEDLIST_WORD(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The word leaves the rules' seed lists too.
    Return InTransaction(Sub(objDatabase, objTransaction)
                           ' The rule seed list references go first and the word itself last, both
                           ' in one transaction. Only the seed list ID is non-zero, so every
                           ' rule's row for this word is removed.
                           DeleteRuleSeedList(0, 0, intID, objDatabase, objTransaction)
                           DeleteRows(gobjDatabase.SystemTable.cCAPTURESEEDLIST, objTransaction, New clsDBParameter("ID", intID))
                         End Sub, strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_STOPWORDS(ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return GetRows(gobjDatabase.SystemTable.cCAPTURESTOPWORDS, strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_STOPWORD(ByVal strWord As String, ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return AddRow(gobjDatabase.SystemTable.cCAPTURESTOPWORDS, strErrorMessage, New clsDBParameter("Word", strWord))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_STOPWORD(ByVal intID As Integer, ByVal strWord As String, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTURESTOPWORDS, intID, strErrorMessage, New clsDBParameter("Word", strWord))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_STOPWORD(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteRows(gobjDatabase.SystemTable.cCAPTURESTOPWORDS, objTransaction, New clsDBParameter("ID", intID)), strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_LINE_PARAGRAPH(ByVal intRuleID As Integer, ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return GetRows(gobjDatabase.SystemTable.cCAPTURELINEPARAGRAPH, strErrorMessage, New clsDBParameter("RuleID", intRuleID))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_LINE_PARAGRAPH(ByVal intRuleID As Integer, _
      ByVal intLine As Integer, _
      ByVal intParagraph As Integer, _
      ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return AddRow(gobjDatabase.SystemTable.cCAPTURELINEPARAGRAPH, strErrorMessage, New clsDBParameter("RuleID", intRuleID), New clsDBParameter("Line", intLine), New clsDBParameter("Paragraph", intParagraph))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_LINE_PARAGRAPH(ByVal intID As Integer, _
      ByVal intLine As Integer, _
      ByVal intParagraph As Integer, _
      ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTURELINEPARAGRAPH, intID, strErrorMessage, New clsDBParameter("Line", intLine), New clsDBParameter("Paragraph", intParagraph))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_LINE_PARAGRAPH(ByVal intID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The ID is given and the rule is 0, so exactly one row is deleted.
    ' DELETE_RULE_LINE_PARAGRAPHS reverses this to remove all rows of a rule.
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteAbstractLineParagraphs(intID, 0, objDatabase, objTransaction), strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_RULE_LINE_PARAGRAPHS(ByVal intRuleID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteAbstractLineParagraphs(0, intRuleID, objDatabase, objTransaction), strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_EMAILS(ByRef strErrorMessage As String) As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The administrators' e-mail addresses: their people's work e-mail.
    Try
      Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
      Dim objDS As New DataSet
      ' The join is written in the WHERE clause, so an e-mail entry whose PersonID matches no
      ' person is left out of the result. The query has no parameters, because nothing in it comes
      ' from the caller.
      objDS.Tables.Add(objDatabase.GetDataTableBySQL("SELECT e.*, p.Name, p.WorkEmail FROM " & objDatabase.SQLWord(gobjDatabase.SystemTable.cCAPTUREADMINEMAILS) & " e, " & _
       objDatabase.SQLWord(gobjDatabase.SystemTable.cPERSON) & " p WHERE e.PersonID = p.ID"))
      Return objDS
    Catch ex As Exception
      strErrorMessage = ex.Message
      Return Nothing
    End Try
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function ADD_EMAIL(ByVal intPersonID As Integer, ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' Only the person's ID is stored. The name and address come from the person table each time
    ' GET_EMAILS runs.
    Return AddRow(gobjDatabase.SystemTable.cCAPTUREADMINEMAILS, strErrorMessage, New clsDBParameter("PersonID", intPersonID))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function DELETE_EMAIL(ByVal intPersonID As Integer, ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The delete is on PersonID, so every entry of that person goes, whatever their IDs.
    Return InTransaction(Sub(objDatabase, objTransaction) DeleteRows(gobjDatabase.SystemTable.cCAPTUREADMINEMAILS, objTransaction, New clsDBParameter("PersonID", intPersonID)), strErrorMessage)
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function UPDATE_CONFIGURATIONS(ByVal blnReportExceptions As Boolean, _
      ByVal blnReportErrors As Boolean, _
      ByVal intReportStatistics As Integer, _
      ByVal intReportStyle As Integer, _
      ByVal strEmailServer As String, _
      ByRef strErrorMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The one configuration record.
    Dim objDS As DataSet = GetRows(gobjDatabase.SystemTable.cCAPTURECONFIGURATION, strErrorMessage)
    ' A failed read also lands here, and its message is replaced by the no-configuration text.
    If objDS Is Nothing OrElse objDS.Tables(0).Rows.Count = 0 Then
      strErrorMessage = "There is no configuration yet."
      Return False
    End If
    ' The first row in ID order is the one edited, so when several configuration rows exist, only
    ' the lowest ID changes.
    Return UpdateRow(gobjDatabase.SystemTable.cCAPTURECONFIGURATION, CInt(objDS.Tables(0).Rows(0)(cstr_COLUMNNAME_ID)), strErrorMessage, New clsDBParameter("ReportExceptions", blnReportExceptions), New clsDBParameter("ReportErrors", blnReportErrors), New clsDBParameter("ReportStatistics", intReportStatistics), _
     New clsDBParameter("ReportStyle", intReportStyle), New clsDBParameter("EmailServer", strEmailServer))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function INSERT_CONFIGURATIONS(ByVal blnReportExceptions As Boolean, _
      ByVal blnReportErrors As Boolean, _
      ByVal intReportStatistics As Integer, _
      ByVal intReportStyle As Integer, _
      ByVal strEmailServer As String, _
      ByRef strErrorMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' No existing row is checked for. A second insert adds another row, while
    ' UPDATE_CONFIGURATIONS keeps editing the lowest ID.
    Return AddRow(gobjDatabase.SystemTable.cCAPTURECONFIGURATION, strErrorMessage, New clsDBParameter("ReportExceptions", blnReportExceptions), New clsDBParameter("ReportErrors", blnReportErrors), New clsDBParameter("ReportStatistics", intReportStatistics), _
     New clsDBParameter("ReportStyle", intReportStyle), New clsDBParameter("EmailServer", strEmailServer))
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function GET_CONFIGURATIONS() As DataSet
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The empty literal passed to the ByRef parameter is a temporary, so any error text is
    ' discarded and a failed read returns Nothing with no message.
    Return GetRows(gobjDatabase.SystemTable.cCAPTURECONFIGURATION, "")
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function REGISTER_USER(ByVal strAppVar As String, _
      ByVal strLicenseFile As String, _
      ByVal strCreatedBy As String, _
      ByRef strNominatedSecurityID As String, _
      ByRef strWarningMessage As String) As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The installation, then a seat of the RecCapture licence, then the log on; the profile's ID.
    Dim objProfile As clsProfile = GetUserProfile()
    ' The three steps run in order and stop at the first failure. For example, a failed licence
    ' check returns 0 before any log-on record is created, with strWarningMessage explaining why.
    If Not CheckProperInstallation(objProfile, strAppVar, strLicenseFile, strWarningMessage) Then Return 0
    If Not CheckLicense(objProfile, strAppVar, strCreatedBy, strWarningMessage) Then Return 0
    If Not CreateLoginRecord(objProfile, strCreatedBy, strWarningMessage) Then Return 0
    ' A null NominatedSecurityID comes back to the client as an empty string.
    strNominatedSecurityID = CStr(IfNull(GetFieldValue(gobjDatabase.SystemTable.cUSERPROFILE, gobjDatabase.SystemField.cNOMINATEDSECURITYID, objProfile.ID), ""))
    Return objProfile.ID
  End Function

  ''' <summary>
  ''' As a Sub, this operation's response carries no return value. An exception that escapes reaches
  ''' the client as a SOAP fault.
  ''' </summary>
  <WebMethod(EnableSession:=True)> _
  Public Sub DELETE_LICENSE(ByVal intProfileID As String, ByVal strAppVar As String, ByVal strCreatedBy As String)
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The session's seat is freed and the configuration tool's lock released; the log off is audited.
    ConfigToolClose(GetTokenUserName())
    ' The profile ID arrives as a string and is converted with CInt. Text that does not form a
    ' number throws after the lock step and before the seat is released.
    ReleaseSeat(strAppVar, CInt(intProfileID), strCreatedBy)
  End Sub

  <WebMethod(EnableSession:=True)> _
  Public Function REFRESH_LICENSE() As Integer
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The session's seat of the RecCapture licence acts again; Expired when it holds none.
    Return If(RefreshSeat(clsSystemLicenceInfo.cRECCAPTURE), enumLicenseStatus.Current, enumLicenseStatus.Expired)
  End Function

  ''' <summary>
  ''' All three ByRef values are written into the SOAP response alongside the Boolean result.
  ''' </summary>
  <WebMethod(EnableSession:=True)> _
  Public Function GET_LICENSE_INFO(ByRef intTotalRemaining As Integer, ByRef intTotalDocs As Integer, ByRef strMessage As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The documents bought and remaining on the RecCapture licence's serial numbers.
    If Not CheckLicense(GetUserProfile(), clsSystemLicenceInfo.cRECCAPTURE, WebServiceClients.cCAPTURE_QUEUE_PROCESSOR, strMessage) Then Return False
    Dim arrSerialNumbers As New ArrayList
    ' GetLicenseTotals adds onto intTotalDocs and intTotalRemaining. Because ByRef parameters are
    ' also sent in the request, the sums start from the client's values, and a client that sends
    ' zeros gets the plain totals. The serial numbers collected here are not returned.
    GetLicenseTotals(GetCounterTableXML(), "LICENCE", arrSerialNumbers, intTotalDocs, intTotalRemaining)
    Return True
  End Function

  <WebMethod(EnableSession:=True)> _
  Public Function VALIDATE_CLONE_EXTERNALID(ByVal intMDPID As Integer, ByVal strCloneExternalID As String, ByVal intUserProfileID As Integer, ByRef strError As String) As Boolean
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The clone is looked up with the profile whose ID the client gives, not the profile of the
    ' caller.
    If GetCloneMetadataProfile(intMDPID, strCloneExternalID, GetUserProfile_byID(intUserProfileID)) IsNot Nothing Then Return True
    strError = "There is no record " & strCloneExternalID & " to clone."
    Return False
  End Function

  ''' <summary> Configuration Tool running on client </summary>
  Public Shared Function ConfigToolRunning(ByVal Application As System.Web.HttpApplicationState) As Boolean
    ' The Application collection is passed in because a Shared method has no instance through
    ' which to reach it. A missing entry, or one of another type, counts as not running.
    Dim objStatus As clsDRMStatus = TryCast(Application(cstr_CONFIGTOOL_STATUS), clsDRMStatus)
    Return objStatus IsNot Nothing AndAlso objStatus.InUse
  End Function

  ''' <summary> Gets the IP Address of the callee </summary>
  Private Function GetIPAddress() As String
    ' This is the address of the connection the request arrived on. Behind a proxy it is the
    ' proxy's address.
    Return Context.Request.UserHostAddress
  End Function

  Private Function HasExclusiveLock() As Boolean
    ' The signed user's configuration tool holds the lock, or takes it when no other tool does.
    Dim strUser As String = GetTokenUserName()
    Dim objStatus As clsDRMStatus = TryCast(Application(cstr_CONFIGTOOL_STATUS), clsDRMStatus)
    ' A status entry left with InUse False is taken over in the same way as a missing one.
    If objStatus Is Nothing OrElse Not objStatus.InUse Then
      ConfigToolStart(strUser)
      Return True
    End If
    ' A different user's tool keeps the lock, and False is returned without touching its status.
    If objStatus.User <> strUser Then Return False
    ' For the holder, the existing status entry is kept and stored again as in use.
    Return ConfigToolRefresh(strUser)
  End Function

  ''' <summary> Begin config tool </summary>
  Private Function ConfigToolStart(ByVal strUser As String) As String
    ' A new status object always replaces any earlier one under the same key.
    UpdateConfigToolGlobalVar(New clsDRMStatus(strUser, True), strUser, True)
    Return strUser
  End Function

  Private Function ConfigToolRefresh(ByVal strUser As String) As Boolean
    ' The current status object is reused when there is one. Otherwise a new one is made for this
    ' user.
    UpdateConfigToolGlobalVar(If(TryCast(Application(cstr_CONFIGTOOL_STATUS), clsDRMStatus), New clsDRMStatus(strUser, True)), strUser, True)
    Return True
  End Function

  Private Function ConfigToolClose(ByVal strUser As String) As Boolean
    ' Only the user holding the lock releases it.
    Dim objStatus As clsDRMStatus = TryCast(Application(cstr_CONFIGTOOL_STATUS), clsDRMStatus)
    If objStatus Is Nothing OrElse objStatus.User <> strUser Then Return False
    ' The whole entry is removed rather than marked as not in use, so ConfigToolRunning sees a
    ' free lock afterwards.
    Application.Remove(cstr_CONFIGTOOL_STATUS)
    Return True
  End Function

  Private Sub UpdateConfigToolGlobalVar(ByVal objDRMStatus As clsDRMStatus, ByVal strUser As String, ByVal blnInUse As Boolean)
    ' All three lock paths end here, so KeepClientStatus is the one place where the Application
    ' entry is written.
    KeepClientStatus(cstr_CONFIGTOOL_STATUS, objDRMStatus, strUser, blnInUse)
  End Sub

  Private Sub DeleteRule(ByVal intID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
    ' The rule with everything that belongs to it.
    DeleteRuleAttributes(0, intID, objDatabaseBase, objTransaction)
    DeleteRuleKeywords(0, intID, objDatabaseBase, objTransaction)
    DeleteAbstractLineParagraphs(0, intID, objDatabaseBase, objTransaction)
    DeleteRuleSeedList(0, intID, 0, objDatabaseBase, objTransaction)
    DeleteLinkedRuleTags(0, intID, objDatabaseBase, objTransaction)
    ' Only the rule is given, so this removes the rule's link to every filter.
    DeleteLinkedFilterRules(0, 0, intID, objDatabaseBase, objTransaction)
    DeleteRows(gobjDatabase.SystemTable.cCAPTURERULES, objTransaction, New clsDBParameter("ID", intID))
  End Sub

  Private Sub DeleteRuleAttributes(ByVal intID As Integer, ByVal intRuleID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
    ' By ID, or all of a rule (a 0 leaves its column out).
    DeleteRows(gobjDatabase.SystemTable.cCAPTUREEDOCATTRIBUTES, objTransaction, CreateForeignKeyParameter("ID", intID), CreateForeignKeyParameter("RuleID", intRuleID))
  End Sub

  Private Sub DeleteRuleKeywords(ByVal intID As Integer, ByVal intRuleID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
    DeleteRows(gobjDatabase.SystemTable.cCAPTUREKEYWORDS, objTransaction, CreateForeignKeyParameter("ID", intID), CreateForeignKeyParameter("RuleID", intRuleID))
  End Sub

  Private Sub DeleteAbstractLineParagraphs(ByVal intID As Integer, ByVal intRuleID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
    DeleteRows(gobjDatabase.SystemTable.cCAPTURELINEPARAGRAPH, objTransaction, CreateForeignKeyParameter("ID", intID), CreateForeignKeyParameter("RuleID", intRuleID))
  End Sub

  Private Sub DeleteRuleSeedList(ByVal intID As Integer, ByVal intRuleID As Integer, ByVal intSeedListID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
    ' Any mix of the three keys can be given. For example, (0, 0, 9) removes every rule's row for
    ' seed list word 9.
    DeleteRows(gobjDatabase.SystemTable.cCAPTURERULESSEEDLIST, objTransaction, CreateForeignKeyParameter("ID", intID), CreateForeignKeyParameter("RuleID", intRuleID), CreateForeignKeyParameter("SeedListID", intSeedListID))
  End Sub

  Private Sub DeleteFilter(ByVal intID As Integer, ByVal intAgentID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
    ' The filter with its rules' links.
    DeleteLinkedFilterRules(intID, intAgentID, 0, objDatabaseBase, objTransaction)
    ' Filter links are removed before the filter row, inside the caller's transaction.
    DeleteRows(gobjDatabase.SystemTable.cCAPTUREFILTERS, objTransaction, CreateForeignKeyParameter("ID", intID), CreateForeignKeyParameter("AgentID", intAgentID))
  End Sub

  Private Sub DeleteLinkedRuleTags(ByVal intTagID As Integer, ByVal intRuleID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
    DeleteRows(gobjDatabase.SystemTable.cCAPTURELINKRULETAGS, objTransaction, CreateForeignKeyParameter("TagID", intTagID), CreateForeignKeyParameter("RuleID", intRuleID))
  End Sub

  Private Sub DeleteLinkedFilterRules(ByVal intFilterID As Integer, ByVal intAgentID As Integer, ByVal intRuleID As Integer, ByVal objDatabaseBase As clsDatabaseBase, ByVal objTransaction As clsTransaction)
    ' Links of the filter (or of the rule); the agent only names whose filters they were.
    DeleteRows(gobjDatabase.SystemTable.cCAPTUREFILTERRULES, objTransaction, CreateForeignKeyParameter("FilterID", intFilterID), CreateForeignKeyParameter("RuleID", intRuleID))
  End Sub

  Private Function CreateForeignKeyParameter(ByVal strName As String, ByVal intValue As Integer) As clsDBParameter
    ' A key of 0 or less refers to nothing: a null.
    Return New clsDBParameter(strName, If(intValue > 0, CObj(intValue), DBNull.Value))
  End Function

  Public Sub SynchroniseTags(ByVal objTable As clsTable, ByVal strPrefix As String)
    ' A tag for each field of the table that has none (named by the prefix and the field's caption); the
    ' tags of fields the table no longer has go.
    Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
    Dim strMessage As String = ""
    ' Existing tags of the table are read once, before any are added.
    Dim dtTags As DataTable = GetRows(gobjDatabase.SystemTable.cCAPTURETAGS, strMessage, New clsDBParameter("TableName", objTable.Name)).Tables(0)
    For Each strField As String In GetTagFields(objTable, True)
      ' Single quotes are doubled so that a field name such as O'Brien becomes 'O''Brien' in the
      ' DataTable filter. Without this, the expression would end early and throw.
      If dtTags.Select("FieldName = '" & strField.Replace("'", "''") & "'").Length = 0 Then
        ' The caption is looked up by the field's database name, and the prefix is placed before
        ' it. With an empty prefix and a caption of Title, the tag is Title.
        AddRow(gobjDatabase.SystemTable.cCAPTURETAGS, strMessage, New clsDBParameter("TableName", objTable.Name), New clsDBParameter("FieldName", strField), New clsDBParameter("Tag", strPrefix & objTable.Fields(strField).CaptionText))
      End If
    Next
    For Each strField As String In GetInvalidTagFields(objTable)
      ' The deletes run with no transaction, so each one commits on its own, and a failure part
      ' way leaves the deletes before it in place.
      DeleteRows(gobjDatabase.SystemTable.cCAPTURETAGS, Nothing, New clsDBParameter("TableName", objTable.Name), New clsDBParameter("FieldName", strField))
    Next
  End Sub

  Private Function GetTagFields(ByVal objTable As clsTable, ByVal blnDatabaseName As Boolean) As ArrayList
    ' The fields a document's metadata can be captured into: all but the record's ID; their names in the
    ' database, or their captions.
    Dim colFields As New ArrayList
    For Each objField As clsField In objTable.Fields
      ' The comparison ignores case, so a field named id or Id is also excluded. blnDatabaseName
      ' picks between the name stored in FieldName and the caption shown to users.
      If Not String.Equals(objField.Name, cstr_COLUMNNAME_ID, StringComparison.OrdinalIgnoreCase) Then colFields.Add(If(blnDatabaseName, objField.Name, objField.CaptionText))
    Next
    Return colFields
  End Function

  ''' <summary> Gets a list of tags that are not valid </summary>
  Private Function GetInvalidTagFields(ByVal objTable As clsTable) As ArrayList
    ' The fields the table's tags name that the table does not have.
    Dim colFields As New ArrayList
    ' Valid names are database names, compared with the FieldName column.
    Dim colValid As ArrayList = GetTagFields(objTable, True)
    For Each objDR As DataRow In GetRows(gobjDatabase.SystemTable.cCAPTURETAGS, "", New clsDBParameter("TableName", objTable.Name)).Tables(0).Rows
      ' ArrayList.Contains uses string equality, which is case-sensitive. A tag whose FieldName
      ' differs from the field name only in case counts as invalid and is deleted.
      If Not colValid.Contains(CStr(objDR("FieldName"))) Then colFields.Add(CStr(objDR("FieldName")))
    Next
    Return colFields
  End Function

  ''' <summary>
  ''' ByRef lets this method replace the caller's ArrayList itself, not only change its contents.
  ''' </summary>
  Private Sub GetLicenseTotals(ByVal strXML As String, ByVal strTopNode As String, ByRef arrSerialNumbers As ArrayList, ByRef intTotalDocs As Integer, ByRef intTotalRemaining As Integer)
    ' <strTopNode><SERIAL NUMBER="…" DOCS="n" REMAINING="m"/>…</strTopNode>: the serial numbers and the sums.
    Dim objXMLDoc As New XmlDocument
    ' LoadXml throws when the text is not well formed, and that exception escapes to the caller.
    objXMLDoc.LoadXml(strXML)
    ' The absolute path matches only when the document element is named strTopNode. For example,
    ' with LICENCE as the top node, SERIAL elements under any other root are not counted.
    For Each objNode As XmlNode In objXMLDoc.SelectNodes("/" & strTopNode & "/SERIAL")
      arrSerialNumbers.Add(GetAttribute(objNode, "NUMBER", ""))
      ' A missing attribute counts as 0. Two SERIAL elements with DOCS 100 and 50 and REMAINING 40
      ' and 50 add 150 and 90 to the totals. A value that CInt cannot convert throws.
      intTotalDocs += CInt(GetAttribute(objNode, "DOCS", 0))
      intTotalRemaining += CInt(GetAttribute(objNode, "REMAINING", 0))
    Next
  End Sub

  ''' <summary> Gets the attribute requested from a node </summary>
  Private Function GetAttribute(ByVal objNode As XmlNode, ByVal strAttribute As String, ByVal objDefault As Object) As Object
    ' The attribute's value is returned as a string. The default is returned only when the
    ' attribute is absent, not when it is empty.
    Dim objAttribute As XmlNode = objNode.Attributes.GetNamedItem(strAttribute)
    If objAttribute Is Nothing Then Return objDefault
    Return objAttribute.Value
  End Function

  Private Function GetNode(ByVal objNode As XmlNode, ByVal strNode As String, ByVal objDefault As Object) As Object
    ' The path is XPath evaluated relative to objNode. Only the first match is used, and its
    ' InnerText joins the text of all its descendants.
    Dim objChild As XmlNode = objNode.SelectSingleNode(strNode)
    If objChild Is Nothing Then Return objDefault
    Return objChild.InnerText
  End Function

  Private Function GetCounterTableXML() As String
    ' The document counters the licence reader keeps with the RecCapture licence.
    Return CType(Application(clsSystemLicenceInfo.cRECCAPTURE), clsLicenceInfo).CounterXML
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
    If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
    ' The signed user's finished upload is queued for the filter's rules.
    Dim objFileInfo As clsFileInfo = clsFileInfo.GetFileInfo(Application, strSessionVar, UploadFieldID(GetUserProfile().ID))
    ' Without a stored upload, no queue row is written and 0 is returned with the message.
    If objFileInfo Is Nothing Then
      strErrMsg = "No file has been uploaded."
      Return 0
    End If
    ' The modified date is the server's local time at the moment of queuing, not a value sent by
    ' the client. The created date is the client's.
    Return AddToQueue(intFilterID, objFileInfo.FileAndPath, objFileInfo.OriginalFileName, objFileInfo.OriginalPath, dtCreatedDate, DateTime.Now, dblOffset, objFileInfo.ContentType, Nothing, strErrMsg)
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
    ' One queue row is added per uploaded file. The result is AddRow's value as it stands, and
    ' SAVE_UPLOADED_FILE passes it back to the client.
    Return AddRow(gobjDatabase.SystemTable.cCAPTUREQUEUE, strErrorMessage, New clsDBParameter("FilterID", intFilterID), New clsDBParameter("FilePath", strFilePath), New clsDBParameter("FileName", strFileName), _
     New clsDBParameter("OriginalPath", strOriginalPath), New clsDBParameter("CreatedDate", dtCreatedDate), New clsDBParameter("ModifiedDate", dtModifiedDate), New clsDBParameter("Offset", dblOffset), New clsDBParameter("ContentType", strContentType))
  End Function

#Region "Capture table helpers"

  ''' <summary>The WHERE clause of the values that are not null (each column equal to its value), its values added to colValues.</summary>
  Private Function WhereClause(ByVal objDatabase As clsDatabaseBase, ByVal arrWhere() As clsDBParameter, ByVal colValues As ArrayList) As String
    ' Conditions are joined with AND, so every non-null parameter has to match.
    Dim colConditions As New ArrayList
    ' Only DBNull values are skipped. A plain parameter holding 0 still produces a condition.
    For Each objWhere As clsDBParameter In arrWhere.Where(Function(objValue) Not IsDBNull(objValue.Value))
      ' ArrayList.Add returns the index at which the value was stored, so each placeholder's
      ' number matches its position in colValues. The first value becomes p0 and the second p1.
      colConditions.Add(objDatabase.SQLWord(objWhere.Name) & " = " & objDatabase.ParameterName("p" & colValues.Add(objWhere.Value)))
    Next
    ' When every parameter is null, an empty string is returned, and DeleteRows treats that as
    ' nothing to delete.
    Return If(colConditions.Count = 0, "", " WHERE " & String.Join(" AND ", colConditions.ToArray()))
  End Function

  ''' <summary>Deletes the rows the values select (a null value selects on nothing), in the transaction when one is given.</summary>
  Private Function DeleteRows(ByVal strTable As String, ByVal objTransaction As clsTransaction, ByVal ParamArray arrWhere() As clsDBParameter) As Integer
    Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
    Dim colValues As New ArrayList
    Dim strWhere As String = WhereClause(objDatabase, arrWhere, colValues)
    ' This guard keeps a set of all-null keys from turning into a DELETE of the whole table.
    If strWhere = "" Then Return 0
    ' The number of rows deleted is returned. Without a transaction, the statement runs on its
    ' own.
    Return objDatabase.ExecuteByValues("DELETE FROM " & objDatabase.SQLWord(strTable) & strWhere, colValues, objTransaction)
  End Function

  ''' <summary>The rows the values select, as a DataSet; Nothing with strErrorMessage when they cannot be read.</summary>
  Private Function GetRows(ByVal strTable As String, ByRef strErrorMessage As String, ByVal ParamArray arrWhere() As clsDBParameter) As DataSet
    Try
      Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
      Dim colValues As New ArrayList
      ' With no conditions, every row of the table is read. The sort on ID means a table without
      ' an ID column fails and yields Nothing with a message.
      Dim dtRows As DataTable = objDatabase.GetDataTableByValues("SELECT * FROM " & objDatabase.SQLWord(strTable) & WhereClause(objDatabase, arrWhere, colValues) & " ORDER BY ID", colValues)
      ' The DataTable is named after the system table, so the DataSet sent to the client carries
      ' that name.
      dtRows.TableName = strTable
      Dim objDS As New DataSet
      objDS.Tables.Add(dtRows)
      Return objDS
    Catch ex As Exception
      ' strErrorMessage is written only here. On success it keeps whatever value the caller passed
      ' in.
      strErrorMessage = ex.Message
      Return Nothing
    End Try
  End Function

  ''' <summary>Runs the work in one transaction; False, with strErrorMessage, when it fails (and nothing is kept).</summary>
  Private Function InTransaction(ByVal objWork As Action(Of clsDatabaseBase, clsTransaction), ByRef strErrorMessage As String) As Boolean
    Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
    ' The transaction is begun before the Try, so a failure to begin it escapes as an exception
    ' instead of returning False.
    Dim objTransaction As clsTransaction = objDatabase.BeginTransaction()
    Try
      objWork(objDatabase, objTransaction)
      ' Commit comes only after all the work has run. An exception from any step, or from the
      ' commit itself, moves control to the rollback below.
      objDatabase.EndTransaction(objTransaction, True)
      Return True
    Catch ex As Exception
      ' Every change made through objTransaction is rolled back. Writes made outside it, such as
      ' AddRow calls inside the work, are not covered.
      objDatabase.EndTransaction(objTransaction, False)
      strErrorMessage = ex.Message
      Return False
    End Try
  End Function

#End Region

End Class
