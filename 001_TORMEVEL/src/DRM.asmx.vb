Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web
Imports System.Web.Caching
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Imports TORMEVEL.WebService.clsGlobalFunctions

Imports Microsoft.Web.Services2.Security
Imports Microsoft.Web.Services2.Security.Tokens
Imports Microsoft.Web.Services2

Imports WindowsApplication1.clsMsgHandlerMessages


'<summary>                       
' Interface to client workstation's DRM program.
' This program must begin by locating the program and
' starting it if it is not loaded.
' There should be a function to end the DRM.
'</summary>
<WebService(Namespace:="http://localhost/TORMEVEL/DRM")> _
Public Class DRM
    Inherits TORMEVEL.WebService.clsWebServiceBase

    ''' <summary>
    ''' These numbers cross the wire as plain Integers in UpdateReindexStatus and
    ''' CheckIsysReIndexStatus. Keep each value fixed; adding a member means picking a number
    ''' not yet used.
    ''' </summary>
    Public Enum enumIsysStatus As Integer
        STOPPED = 0
        PENDING = 1
        STARTED = 2
        PROBLEM = 3
    End Enum

#Region " Web Service Designer Generated Code "

    '''<summary>
    ''' Empty constructor needed for web services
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

    ''' <summary>
    ''' Overrides the component Dispose that ASP.NET can invoke on the service instance.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    End Sub


#End Region


#Region "Protected Doc Name Constants"

'Protected Doc Name Constants 
Public Const cDT_LOGGEDINUSER_PROFILEID As String = "ProfileID"
''' <summary>
''' Public constants, so code outside this class can rely on these exact strings. Changing a
''' value changes it for every user of the constant.
''' </summary>
Public Const cDT_LOGGEDINUSER_USERNAME As String = "UserName"
Public Const cDT_LOGGEDINUSER_LASTACTION As String = "LastAction"
Public Const cDT_LOGGEDINUSER_SESSIONTIMEOUT As String = "SessionTimeout"
Public Const cDT_LOGGEDINUSER_IDLETIME As String = "IdleTime"
Public Const cDT_LOGGEDINUSER_SESSIONID As String = "SessionID"
Public Const cDT_LOGGEDINUSER_APPLICATION As String = "Application"
    Public Const cDT_LOGGEDINUSER_LICENCE As String = "Licence"

    ''' <summary>The Application entries of the DRM's status and of the ISYS re-index status.</summary>
    Private Const cGLOBAL_APP_STARTED As String = "GlobalAppStarted"
    Private Const cISYS_REINDEX_STATUS As String = "IsysReIndexStatus"
    Private Const cISYS_REINDEX_MESSAGE As String = "IsysReIndexMessage"
    Private Const cISYS_REINDEX_UPDATED As String = "IsysReIndexUpdated"

#End Region


#Region "Shared/Public Function"

    ''' <summary>
    ''' Declared without session state, unlike the common methods in the base class.
    ''' </summary>
    <WebMethod()> _
    Public Function ReloadApplicationVariables() As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Application.Remove("AppVariables")
        Application.Remove("AppVariablesXML")
        clsGlobal.LoadApplication(Application)
        Return True
    End Function

    ''' <summary>
    ''' XmlSerializer sends a Byte() as base64 text in the SOAP body. Clients must encode the
    ''' key that way, not as an array of numbers.
    ''' </summary>
    <WebMethod()> _
    Public Function SendActivationKey(ByVal arrBytes As Byte()) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The file clsActivationKey reads.
        IO.File.WriteAllBytes(gSysDir & clsSystemFiles.cstrACTIVATIONKEY_FILE, arrBytes)
        Return True
    End Function

    ''' <summary>
    ''' Both parameters are ByRef, so values set on the server return to the caller, just as
    ''' with GetConnectionInfo.
    ''' </summary>
    <WebMethod()> _
    Public Function SetConnectionInfo(ByRef strConn As String, ByRef eType As Integer) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' Where GetInstance reads them on the next start: the string in the encrypted connection
        ' file, the type in the application's settings.
        IO.File.WriteAllText(gSysDir & clsSystemFiles.cstrCONNECTION_FILE, New clsEncryption().EncryptBase64(strConn))
        Dim strType As String = CType(eType, clsDatabaseBase.enumDatabaseType).ToString
        Dim objConfiguration As System.Configuration.Configuration = System.Web.Configuration.WebConfigurationManager.OpenWebConfiguration("~")
        If Not String.Equals(objConfiguration.AppSettings.Settings(clsSystemSettings.cCONNECTIONTYPE)?.Value, strType, StringComparison.OrdinalIgnoreCase) Then
            objConfiguration.AppSettings.Settings.Remove(clsSystemSettings.cCONNECTIONTYPE)
            objConfiguration.AppSettings.Settings.Add(clsSystemSettings.cCONNECTIONTYPE, strType)
            objConfiguration.Save()
        End If
        Return True
    End Function

    '''<summary>
    '''Method designed to be called by DRM, when checking whether
    '''the DRM utility has been started by the Interface
    ''' </summary>
    ''' <remarks>
    '''Currently, we query the Aplication object for GlobalAppStarted
    '''</remarks>
    Public Shared Function DRMRunning(ByVal Application As HttpApplicationState) As Boolean
        Dim objDRMStatus As clsDRMStatus = TryCast(Application(cGLOBAL_APP_STARTED), clsDRMStatus)
        Return objDRMStatus IsNot Nothing AndAlso objDRMStatus.InUse
    End Function

#End Region

#Region "Web Methods"

    '<summary> 
    ' Called by DRM on initiation.
    ' Inform Application whether DRM is started
    ' Don't care if we can connect to DB as user may be leaving
    ' DRM to connect to remote TORMEVEL server.
    '</summary> 
    <WebMethod()> _
    Public Function DRMStart(ByRef strUser As String, ByVal blnInUse As Boolean, ByRef intSessionTimeout As Integer) As String
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        UpdateDRMGlobalVar(New clsDRMStatus(strUser, blnInUse), strUser, blnInUse)
        ' The session time-out of the installation, when its configuration can be read; the
        ' server's version comes back.
        Try
            intSessionTimeout = GetK1Configuration().SessionTimeout
        Catch ex As Exception
        End Try
        Return GetType(DRM).Assembly.GetName().Version.ToString
    End Function

    '<summary> 
    ' Called by DRM on a regular basis
    ' Just DRM Running on Application collection
    '</summary> 
    <WebMethod()> _
        Public Function DRMRefresh(ByVal strUser As String, ByVal blnInUse As Boolean) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDRMStatus As clsDRMStatus = TryCast(Application(cGLOBAL_APP_STARTED), clsDRMStatus)
        UpdateDRMGlobalVar(If(objDRMStatus, New clsDRMStatus(strUser, blnInUse)), strUser, blnInUse)
        Return True
    End Function

    '<summary> 
    ' Called By DRMStart and DRM refresh
    ' Just DRM Running on Application collection
    '</summary> 
    Private Sub UpdateDRMGlobalVar(ByVal objDRMStatus As clsDRMStatus, ByVal strUser As String, ByVal blnInUse As Boolean)

        KeepClientStatus(cGLOBAL_APP_STARTED, objDRMStatus, strUser, blnInUse)

    End Sub

    '<summary> 
    ' Called by DRM on closedown.
    '</summary> 
    <WebMethod()> _
    Public Function DRMClose() As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Application.Remove(cGLOBAL_APP_STARTED)
        Return True
    End Function

    ''' <summary>
    ''' Returns a DataSet, which ASMX serialises with its schema. Column names and types are
    ''' therefore part of what clients receive.
    ''' </summary>
    <WebMethod()> _
    Public Function GetLoggedInUsers(ByVal strAppVar As String) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDS As New DataSet
        objDS.Tables.Add(GetLoggedInUsersDataTable(strAppVar))
        Return objDS
    End Function

    ''' <summary>
    ''' A function to return the information needed to create
    ''' a DT object to represent the users who hold seats of the product's licence
    ''' </summary>
    Private Function GetLoggedInUsersDataTable(ByVal strAppVar As String) As DataTable

        Dim objDT As New DataTable("LoggedInUsers")
        objDT.Columns.Add(cDT_LOGGEDINUSER_PROFILEID, GetType(Integer))
        objDT.Columns.Add(cDT_LOGGEDINUSER_USERNAME, GetType(String))
        objDT.Columns.Add(cDT_LOGGEDINUSER_LASTACTION, GetType(DateTime))
        objDT.Columns.Add(cDT_LOGGEDINUSER_SESSIONTIMEOUT, GetType(Integer))
        objDT.Columns.Add(cDT_LOGGEDINUSER_IDLETIME, GetType(Integer))
        objDT.Columns.Add(cDT_LOGGEDINUSER_SESSIONID, GetType(String))
        objDT.Columns.Add(cDT_LOGGEDINUSER_APPLICATION, GetType(String))
        objDT.Columns.Add(cDT_LOGGEDINUSER_LICENCE, GetType(String))
        ' Only a licence the licence reader loaded holds seats.
        Dim objLicenceInfo As clsLicenceInfo = TryCast(Application(strAppVar), clsLicenceInfo)
        If objLicenceInfo IsNot Nothing Then AddUserDataTableRow(strAppVar, objDT, objLicenceInfo)
        Return objDT

    End Function

    ''' <summary>A row for each seat of the licence; the idle time is in minutes.</summary>
    Private Sub AddUserDataTableRow(ByVal strAppVar As String, ByVal objDT As DataTable, ByVal objLicenceInfo As clsLicenceInfo)

        For Each objLicence As clsLicence In objLicenceInfo.Licences.Values
            objDT.Rows.Add(objLicence.ProfileID, objLicence.UserName, objLicence.LastAction, objLicence.SessionTimeout, _
             CInt(DateTime.Now.Subtract(objLicence.LastAction).TotalMinutes), objLicence.SessionID, strAppVar, objLicence.Licence)
        Next

    End Sub
    ''' <summary>
    ''' A Sub web method returns no value. An unhandled exception reaches the caller only as a
    ''' SOAP fault.
    ''' </summary>
    <WebMethod()> _
        Public Sub RemoveLicence(ByVal strSessionID As String, ByVal strAppVar As String)
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objLicenceInfo As clsLicenceInfo = TryCast(Application(strAppVar), clsLicenceInfo)
        If objLicenceInfo IsNot Nothing AndAlso objLicenceInfo.Licences.Contains(strSessionID) Then objLicenceInfo.Licences.Remove(strSessionID)
    End Sub

    ''' <summary>
    ''' Also a Sub, so the caller sees failure only as a SOAP fault.
    ''' </summary>
    <WebMethod()> _
    Public Sub RemoveAllLicences()
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The seats of every product's licence.
        For Each objField As Reflection.FieldInfo In GetType(clsSystemLicenceInfo).GetFields()
            Dim objLicenceInfo As clsLicenceInfo = TryCast(Application(CStr(objField.GetValue(Nothing))), clsLicenceInfo)
            If objLicenceInfo IsNot Nothing Then objLicenceInfo.Licences.Clear()
        Next
    End Sub

    ''' <summary>
    ''' The answer comes back through the ByRef blnIsysInstalled. The Boolean result is a
    ''' separate value and must not be read as the answer.
    ''' </summary>
    <WebMethod()> _
     Public Function IsysInstalled(ByRef blnIsysInstalled As Boolean) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' Installed when the setting names an index the engine can read.
        blnIsysInstalled = New ISYS.ISYSAsp With {.IndexDirectory = ConfigurationManager.AppSettings(clsSystemSettings.cISYSINDEXDIR)}.UpdateIndex(False)
        Return True
    End Function

    ''' <summary>
    ''' intStatus travels as a plain Integer. enumIsysStatus holds the defined values 0 to 3,
    ''' and nothing in the signature rejects other numbers.
    ''' </summary>
    <WebMethod()> _
      Public Function UpdateReindexStatus(ByVal intStatus As Integer, ByVal strMessage As String) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Application.Lock()
        Application(cISYS_REINDEX_STATUS) = intStatus
        Application(cISYS_REINDEX_MESSAGE) = strMessage
        Application(cISYS_REINDEX_UPDATED) = DateTime.Now
        Application.UnLock()
        Return True
    End Function

    ''' <summary>
    ''' All three values are ByRef outputs returned to the caller. dtlastUpdated is a DateTime
    ''' and cannot carry "no value".
    ''' </summary>
    <WebMethod()> _
         Public Function CheckIsysReIndexStatus(ByRef intStatus As Integer, ByRef strMessage As String, ByRef dtlastUpdated As DateTime) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' False, and the STOPPED status, when no re-index status has been recorded.
        If Application(cISYS_REINDEX_STATUS) Is Nothing Then
            intStatus = enumIsysStatus.STOPPED
            Return False
        End If
        intStatus = CInt(Application(cISYS_REINDEX_STATUS))
        strMessage = CStr(Application(cISYS_REINDEX_MESSAGE))
        dtlastUpdated = CDate(Application(cISYS_REINDEX_UPDATED))
        Return True
    End Function

    <WebMethod()> _
  Public Function DeleteReIndex() As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Application.Remove(cISYS_REINDEX_STATUS)
        Application.Remove(cISYS_REINDEX_MESSAGE)
        Application.Remove(cISYS_REINDEX_UPDATED)
        Return True
    End Function

#End Region

#Region "Web Service Security Helper Methods"

    '--------------------------------------------------------------------
    '    1) extract the context
    '    2) validate message is signed
    '    3) extract the username token (inc username & signature)
    '    4) validate this token
    '    5) prod the password
    '--------------------------------------------------------------------
    Private Function IsMessageSigned(ByVal context As SoapContext) As Boolean
        Return MyBase.IsMessageSigned(context)
    End Function

    Private Function GetBodySigningToken(ByVal requestContext As SoapContext) As UsernameToken
        Return MyBase.GetBodySigningToken(requestContext)
    End Function


#End Region

End Class
