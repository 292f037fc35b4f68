Option Strict On
Option Explicit On 

Imports System.Web.Services
Imports TORMEVEL.Support
Imports System.Timers
Imports System.xml.serialization
Imports TORMEVEL.Db
Imports TORMEVEL.Logger
Imports TORMEVEL.CustomExceptions

Namespace WebService
''' <summary>
''' Every web method below calls Validate first and answers a failed check with a client-fault
''' SoapException. Results are handed back as single-table datasets through ListDataSet, and IDs of
''' 0 or less are written as null through NullIfZero.
''' </summary>
<WebService(Namespace:="http://localhost/TORMEVEL/TACIT")> _
Public Class TACIT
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

    ''' <summary>
    ''' TacitItem is 0 and Solicitation is 1 here, the reverse of enumTacitType. Values of the two
    ''' enums cannot be swapped for each other.
    ''' </summary>
    Public Enum enmMsg_TypeID

        TacitItem
        Solicitation
    End Enum

    ''' <summary>
    ''' ALL is 0, TACIT_ITEMS is 1 and SOLICITATIONS is 2.
    ''' </summary>
    Public Enum enumFilter
        ALL
        TACIT_ITEMS
        SOLICITATIONS

    End Enum

    ''' <summary>
    ''' SOLICITATION is 0 and TACIT_ITEM is 1, the reverse of the order in enmMsg_TypeID.
    ''' </summary>
    Enum enumTacitType
        SOLICITATION
        TACIT_ITEM
    End Enum


    ''' <summary>
    ''' These are column names shared with callers. CreatorPersonID, IsModified and PersonID are
    ''' also used directly as field names by the create and update methods below.
    ''' </summary>
    Public Const cCOL_TACIT_ID As String = "ID"
    Public Const cCOL_TACIT_ISREAD As String = "isRead"
    Public Const cCOL_TACIT_DETAILS As String = "Details"
    Public Const cCOL_TACIT_PERSONID As String = "PersonID"
    Public Const cCOL_TACIT_AUTHOR As String = "Author"
    Public Const cCOL_TACIT_REPLIES As String = "Replies"
    Public Const cCOL_TACIT_DATE As String = "Date"
    Public Const cCOL_TACIT_ISDRAFT As String = "isDraft"
    Public Const cCOL_TACIT_EXTERNALID As String = "ExternalID"
    Public Const cCOL_TACIT_KEYWORDS As String = "Keywords"
    Public Const cCOL_TACIT_ORGANIZATIONS As String = "Organizations"
    Public Const cCOL_TACIT_PEOPLE As String = "People"
    Public Const cCOL_TACIT_PRODUCTS As String = "Products"
    Public Const cCOL_TACIT_WEIGHTING As String = "WeightingExternalID"
    Public Const cCOL_TACIT_LASTMODIFIED As String = "LastModifiedDate"
    Public Const cCOL_TACIT_CURRENCYDATE As String = "CurrencyDate"
    Public Const cCOL_TACIT_CREATEDDATE As String = "CreatedDate"
    Public Const cCOL_TACIT_SECURITYID As String = "SecurityID"
    Public Const cCOL_TACIT_WEIGHTINGID As String = "WeightingID"
    Public Const cCOL_TACIT_CREATORPERSONID As String = "CreatorPersonID"
    Public Const cCOL_TACIT_ISMODIFIED As String = "IsModified"
    Public Const cCOL_TACIT_SOLICITATIONID As String = "SolicitationID"
    Public Const cCOL_TACIT_QUEUEID As String = "QueueID"
    Public Const cCOL_TACIT_SOLLASTMODIFIED As String = "SolLastModified"

    ''' <summary>
    ''' Checks the user's credentials and returns, through ByRef, the profile ID, the person ID and
    ''' the previous TACIT sign-in time.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function Login(ByVal strUser As String, _
                                                           ByVal strPassword As String, _
                                                           ByVal strCreatedBy As String, _
                                                           ByRef intProfileID As Integer, _
                                                           ByRef intPersonID As Integer, _
                                                           ByRef dtLastLogin As Date) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The profile's and its person's IDs and its last TACIT sign-in; the log on audited.
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' A failed log on returns False at once. The ByRef IDs and date are then left as the
        ' caller sent them, and no log record is written.
        Dim objProfile As clsProfile = clsProfile.Login(strUser, strPassword, objDatabase)
        If objProfile Is Nothing Then Return False
        intProfileID = objProfile.ID
        ' A profile without a person yields a person ID of 0.
        intPersonID = If(objProfile.Person Is Nothing, 0, objProfile.Person.ID)
        ' The previous TACIT sign-in is only read here; UpdateLastLogin is what stores a new one.
        ' A null value falls back to Date.MinValue.
        dtLastLogin = CDate(IfNull(GetFieldValue(objDatabase.SystemTable.cUSERPROFILE, objDatabase.SystemField.cTACITLASTSIGNIN, intProfileID), Date.MinValue))
        ' The result of the log on is the result of writing the log record, passed an empty
        ' warning text.
        Return CreateLoginRecord(objProfile, strCreatedBy, "")
    End Function


    ''' <summary>
    ''' Writes the current server time as the profile's TACIT sign-in, the value that Login later
    ''' reads back.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Sub UpdateLastLogin(ByRef dtLastLogin As Date, _
                                                         ByVal intProfileID As Integer)
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The server's time is both stored and handed back ByRef, so the caller holds exactly the
        ' value that was stored.
        dtLastLogin = Now
        UpdateRow(GetDatabaseObject().SystemTable.cUSERPROFILE, intProfileID, "", New clsDBParameter(GetDatabaseObject().SystemField.cTACITLASTSIGNIN, dtLastLogin))
    End Sub

    ''' <summary>
    ''' Registers the user's session by checking the installation, taking a licence seat and writing
    ''' a log record, in that order.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function RegisterUser(ByVal strAppVar As String, _
                                                                  ByVal strLicenseFile As String, _
                                                                  ByVal strCreatedBy As String, _
                                                                  ByRef strWarningMessage As String, _
                                                                  ByVal intProfileID As Integer) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The installation, then a seat of the TACIT licence, then the log on.
        Dim objProfile As clsProfile = GetUserProfile_byID(intProfileID)
        ' AndAlso stops at the first failing step. A bad installation takes no seat, and a refused
        ' licence writes no log record. The step that fails can leave its text in
        ' strWarningMessage.
        Return CheckProperInstallation(objProfile, strAppVar, strLicenseFile, strWarningMessage) AndAlso CheckLicense(objProfile, strAppVar, strCreatedBy, strWarningMessage) _
         AndAlso CreateLoginRecord(objProfile, strCreatedBy, strWarningMessage)
    End Function

    ''' <summary>
    ''' The licence status is returned as the Integer value of Capture.enumLicenseStatus, either
    ''' Current or Expired.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function RefreshLicence(ByVal strAppVar As String) As Integer
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The session's seat acts again; Expired when it holds none.
        Return If(RefreshSeat(strAppVar), Capture.enumLicenseStatus.Current, Capture.enumLicenseStatus.Expired)
    End Function

    ''' <summary>
    ''' Returns 1 when ReleaseSeat succeeded and 0 otherwise.
    ''' </summary>
    <WebMethod(EnableSession:=True)> Public Function RemoveLicence(ByVal intProfileID As Integer, ByVal strAppVar As String, ByVal strCreatedBy As String) As Integer
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The session's seat is freed and the log off audited; the number of seats freed.
        Return If(ReleaseSeat(strAppVar, intProfileID, strCreatedBy), 1, 0)
    End Function

    <WebMethod(EnableSession:=True)> Public Function GetSolicitations(ByVal intProfileID As Integer, _
                                                                      ByVal blnUseDate As Boolean, _
                                                                      ByRef dtNow As Date) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The same server time goes to the procedure as CurrentDate and back to the caller in
        ' dtNow.
        dtNow = Now
        Return PersonList(GetDatabaseObject().SystemStoredProcedure.cTKSolicitations_GetList, intProfileID, blnUseDate, dtNow)
    End Function


    <WebMethod(EnableSession:=True)> Public Function CreateSolicitation(ByVal strSubject As String, _
                                                                        ByVal strPeople As String, _
                                                                        ByVal dtCurrency As Date, _
                                                                        ByVal strOrganizations As String, _
                                                                        ByVal strProducts As String, _
                                                                        ByVal strKeywords As String, _
                                                                        ByVal strQuestion As String, _
                                                                        ByVal intSecurityID As Integer, _
                                                                        ByVal intPersonID As Integer, _
                                                                        ByVal intProfileID As Integer) As Integer
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        With GetDatabaseObject().SystemField
            ' Security, creator and weighting IDs of 0 or less are stored as null. The weighting
            ' is the configured default, read from the configuration row on every call, and
            ' CreatedDate and LastModifiedDate are both set from Now. AddRow's result is returned
            ' unchanged.
            Return AddRow(GetDatabaseObject().SystemTable.cSOLICITATION, "", New clsDBParameter(.cSUBJECT, strSubject), New clsDBParameter(.cPEOPLE, strPeople), _
             New clsDBParameter(.cCURRENCYDATE, dtCurrency), New clsDBParameter(.cORGANIZATIONS, strOrganizations), New clsDBParameter(.cPRODUCTS, strProducts), _
             New clsDBParameter(.cKEYWORDS, strKeywords), New clsDBParameter(.cDETAILS, strQuestion), New clsDBParameter(.cSECURITYID, NullIfZero(intSecurityID)), _
             New clsDBParameter(cCOL_TACIT_CREATORPERSONID, NullIfZero(intPersonID)), New clsDBParameter(.cWEIGHTINGID, NullIfZero(intConvToInt(K1ConfigurationRow()(.cTACITDEFAULTWEIGHTINGID)))), _
             New clsDBParameter(.cCREATEDDATE, Now), New clsDBParameter(.cLASTMODIFIEDDATE, Now))
        End With
    End Function

    <WebMethod(EnableSession:=True)> Public Function UpdateSolicitationRecord(ByVal intSolicitationID As Integer, _
                                                                              ByVal strSubject As String, _
                                                                              ByVal intWeighting As Integer, _
                                                                              ByVal strPeople As String, _
                                                                              ByVal dtCurrency As Date, _
                                                                              ByVal strOrganizations As String, _
                                                                              ByVal strProducts As String, _
                                                                              ByVal strKeywords As String, _
                                                                              ByVal strDetails As String, _
                                                                              ByVal intSecurityID As Integer, _
                                                                              ByVal intProfileID As Integer) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        With objDatabase.SystemField
            ' If UpdateRow reports failure, the method returns False before the queue procedure
            ' runs, so nobody is queued again.
            If Not UpdateRow(objDatabase.SystemTable.cSOLICITATION, intSolicitationID, "", New clsDBParameter(.cSUBJECT, strSubject), New clsDBParameter(.cWEIGHTINGID, NullIfZero(intWeighting)), _
             New clsDBParameter(.cPEOPLE, strPeople), New clsDBParameter(.cCURRENCYDATE, dtCurrency), New clsDBParameter(.cORGANIZATIONS, strOrganizations), _
             New clsDBParameter(.cPRODUCTS, strProducts), New clsDBParameter(.cKEYWORDS, strKeywords), New clsDBParameter(.cDETAILS, strDetails), _
             New clsDBParameter(.cSECURITYID, NullIfZero(intSecurityID)), New clsDBParameter(.cLASTMODIFIEDDATE, Now)) Then Return False
        End With
        ' Queued again as unread for the people it was sent to.
        objDatabase.ExecuteProcedure(objDatabase.SystemStoredProcedure.cTKQueue_SolicitationMailList_Update, objDatabase.ParameterCollection("SolicitationID", intSolicitationID))
        Return True
    End Function

    <WebMethod(EnableSession:=True)> Public Function CheckTableIntegrity(ByVal strTable As String, _
                                                                         ByVal intID As Integer, _
                                                                         ByVal intProfileID As Integer) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The record is there and the profile may see it.
        Dim objDR As DataRow = ObjectDBCommands.FirstRow(GetDatabaseObject().GetItem(strTable, intID))
        ' A missing record gives False, the same answer as a record the profile may not see.
        If objDR Is Nothing Then Return False
        Dim intSecurityID As Integer = intConvToInt(objDR(GetDatabaseObject().SystemField.cSECURITYID))
        ' A SecurityID of 0 or less means no restriction, and the profile is then never loaded.
        ' For example, SecurityID 0 gives True, while SecurityID 7 gives whatever the profile's
        ' HasAccess(7) returns.
        Return intSecurityID <= 0 OrElse GetUserProfile_byID(intProfileID).HasAccess(intSecurityID)
    End Function


    <WebMethod(EnableSession:=True)> Public Function GetTacits(ByVal intProfileID As Integer, ByVal blnUseDate As Boolean, ByRef dtNow As Date) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        dtNow = Now
        ' This is the same list path as GetSolicitations but with the tacit list procedure, and
        ' dtNow is again the server time sent as CurrentDate.
        Return PersonList(GetDatabaseObject().SystemStoredProcedure.cTKTacit_User_GetList, intProfileID, blnUseDate, dtNow)
    End Function

    <WebMethod(EnableSession:=True)> Public Function GetReplies(ByVal intProfileID As Integer, _
                                                                ByVal intSolicitationID As Integer, _
                                                                ByVal blnUseDate As Boolean, _
                                                                ByRef dtNow As Date) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        dtNow = Now
        ' The replies to one solicitation, or (0) to every one the profile's person put.
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' An ID of 0 or less switches to the person-wide list. A positive ID sends the date filter
        ' to the procedure with no person, so the replies of every person to that solicitation
        ' come back.
        If intSolicitationID <= 0 Then Return PersonList(objDatabase.SystemStoredProcedure.cTKUserSolicitations_Responses_GetList, intProfileID, blnUseDate, dtNow)
        Return ListDataSet(objDatabase.GetDataTable(objDatabase.SystemStoredProcedure.cTKTacit_Responses_GetList, objDatabase.ParameterCollection("SolicitationID", intSolicitationID, _
         "UseDate", blnUseDate, "CurrentDate", dtNow)))
    End Function

    <WebMethod(EnableSession:=True)> Public Function CreateTacitItem(ByVal strSubject As String, _
                                                                     ByVal intWeightID As Integer, _
                                                                     ByVal dtCurrency As Date, _
                                                                     ByVal strQuestion As String, _
                                                                     ByVal intProfileID As Integer, _
                                                                     ByVal intSolicitationID As Integer, _
                                                                     ByVal intSecurityID As Integer, _
                                                                     ByVal intPersonID As Integer, _
                                                                     ByVal strPeople As String, _
                                                                     ByVal strOrganizations As String, _
                                                                     ByVal strProducts As String, _
                                                                     ByVal strKeywords As String) As Integer
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        Dim intTacitID As Integer
        With objDatabase.SystemField
            ' Weighting, solicitation, security and creator IDs of 0 or less are stored as null.
            ' An item with solicitation 0 is therefore stored without a solicitation rather than
            ' as a reply to one.
            intTacitID = AddRow(objDatabase.SystemTable.cTACIT, "", New clsDBParameter(.cSUBJECT, strSubject), New clsDBParameter(.cWEIGHTINGID, NullIfZero(intWeightID)), _
             New clsDBParameter(.cCURRENCYDATE, dtCurrency), New clsDBParameter(.cDETAILS, strQuestion), New clsDBParameter(.cSOLICITATIONID, NullIfZero(intSolicitationID)), _
             New clsDBParameter(.cSECURITYID, NullIfZero(intSecurityID)), New clsDBParameter(cCOL_TACIT_CREATORPERSONID, NullIfZero(intPersonID)), New clsDBParameter(.cPEOPLE, strPeople), _
             New clsDBParameter(.cORGANIZATIONS, strOrganizations), New clsDBParameter(.cPRODUCTS, strProducts), New clsDBParameter(.cKEYWORDS, strKeywords), _
             New clsDBParameter(.cCREATEDDATE, Now), New clsDBParameter(.cLASTMODIFIEDDATE, Now))
        End With
        ' A reply marks the replying person's queue item of the solicitation.
        If intTacitID > 0 AndAlso intSolicitationID > 0 Then
            ' This runs only when AddRow gave a positive ID and the item answers a solicitation.
            ' intPersonID is passed as given, even when it is 0.
            objDatabase.ExecuteProcedure(objDatabase.SystemStoredProcedure.cTKQueue_Replied_Update, objDatabase.ParameterCollection("SolicitationID", intSolicitationID, "PersonID", intPersonID))
        End If
        Return intTacitID
    End Function

    <WebMethod(EnableSession:=True)> Public Function UpdateTacitItem(ByVal intTacitID As Integer, _
                                                                     ByVal strSubject As String, _
                                                                     ByVal intWeightingID As Integer, _
                                                                     ByVal dtCurrencyDate As Date, _
                                                                     ByVal strQuestion As String, _
                                                                     ByVal intSecurityID As Integer, _
                                                                     ByVal strPeople As String, _
                                                                     ByVal strOrganizations As String, _
                                                                     ByVal strProducts As String, _
                                                                     ByVal strKeywords As String, _
                                                                     ByVal intProfileID As Integer) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        With GetDatabaseObject().SystemField
            ' IsModified is set to True on every update, along with a fresh LastModifiedDate.
            ' Weighting and security IDs of 0 or less are stored as null.
            Return UpdateRow(GetDatabaseObject().SystemTable.cTACIT, intTacitID, "", New clsDBParameter(.cSUBJECT, strSubject), New clsDBParameter(.cWEIGHTINGID, NullIfZero(intWeightingID)), _
             New clsDBParameter(.cCURRENCYDATE, dtCurrencyDate), New clsDBParameter(.cDETAILS, strQuestion), New clsDBParameter(.cSECURITYID, NullIfZero(intSecurityID)), _
             New clsDBParameter(.cPEOPLE, strPeople), New clsDBParameter(.cORGANIZATIONS, strOrganizations), New clsDBParameter(.cPRODUCTS, strProducts), _
             New clsDBParameter(.cKEYWORDS, strKeywords), New clsDBParameter(cCOL_TACIT_ISMODIFIED, True), New clsDBParameter(.cLASTMODIFIEDDATE, Now))
        End With
    End Function

    <WebMethod(EnableSession:=True)> Public Sub ChangeTacitVisibility(ByVal intTacitID As Integer, _
                                                                      ByVal blnVisible As Boolean, _
                                                                      ByVal intProfileID As Integer)
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' The item's ID and the flag go straight to the visibility procedure, and nothing else is
        ' changed here.
        objDatabase.ExecuteProcedure(objDatabase.SystemStoredProcedure.cTKTacit_Visible, objDatabase.ParameterCollection("TacitID", intTacitID, "Visible", blnVisible))
    End Sub

    <WebMethod(EnableSession:=True)> Public Function GetSecureList(ByVal intProfileID As Integer, _
                                                                       ByVal strTable As String, _
                                                                       ByVal strSort As String) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The table's records the profile's security lets it see, in the order asked for.
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' The where clause is built from the profile's security. An empty clause adds no WHERE, so
        ' every record of the table is listed.
        Dim strWhere As String = GetUserProfile_byID(intProfileID).GetSecurityWhereClause()
        ' The table and the sort column each go through SQLWord, and an empty strSort adds no
        ' ORDER BY. For example, Person, Name and an empty where clause give SELECT * FROM Person
        ' ORDER BY Name, with both names as SQLWord renders them.
        Return ListDataSet(objDatabase.GetDataTableBySQL("SELECT * FROM " & objDatabase.SQLWord(strTable) & If(strWhere = "", "", " WHERE " & strWhere) & _
         If(strSort = "", "", " ORDER BY " & objDatabase.SQLWord(strSort))))
    End Function

    <WebMethod(EnableSession:=True)> Public Function GetMailItems(ByVal intMailListID As Integer) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The people on the mail list.
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' The mail list ID is sent as parameter p0. The people come back with only ID and Name,
        ' sorted by name.
        Return ListDataSet(objDatabase.GetDataTableByValues("SELECT p.ID, p.Name FROM " & objDatabase.SQLWord(objDatabase.SystemTable.cLINKMAILLISTPERSON) & " l JOIN " & _
         objDatabase.SQLWord(objDatabase.SystemTable.cPERSON) & " p ON p.ID = l.PersonID WHERE l.MailListID = " & objDatabase.ParameterName("p0") & " ORDER BY p.Name", New Object() {intMailListID}))
    End Function

    <WebMethod(EnableSession:=True)> Public Function CreateMailListReference(ByVal intSolicitationID As Integer, _
                                                                             ByVal intMailListID As Integer, _
                                                                             ByVal intProfileID As Integer) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The solicitation goes to the list: queued for each of its people.
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' The method returns True whenever the procedure finishes; a failure surfaces as an
        ' exception rather than as False.
        objDatabase.ExecuteProcedure(objDatabase.SystemStoredProcedure.cTKQueue_SolicitationMailList_Insert, objDatabase.ParameterCollection("SolicitationID", intSolicitationID, _
         "MailListID", intMailListID))
        Return True
    End Function


    <WebMethod(EnableSession:=True)> Public Function GetMailListReferences(ByVal intSolicitationID As Integer) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' l.ID is the ID of the link row itself, distinct from MailListID, and Name is the mail
        ' list's name. The solicitation ID is sent as parameter p0.
        Return ListDataSet(objDatabase.GetDataTableByValues("SELECT l.ID, l.MailListID, m.Name FROM " & objDatabase.SQLWord(objDatabase.SystemTable.cLINKSOLICITATIONMAILLIST) & " l JOIN " & _
         objDatabase.SQLWord(objDatabase.SystemTable.cMAILLIST) & " m ON m.ID = l.MailListID WHERE l.SolicitationID = " & objDatabase.ParameterName("p0"), New Object() {intSolicitationID}))
    End Function

    <WebMethod(EnableSession:=True)> Public Function GetTKQueues(ByVal intSolicitationID As Integer) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' The queue rows of one solicitation come back as a single-table dataset.
        Return ListDataSet(objDatabase.GetDataTable(objDatabase.SystemStoredProcedure.cTKQueue_User_GetList, objDatabase.ParameterCollection("SolicitationID", intSolicitationID)))
    End Function

    <WebMethod(EnableSession:=True)> Public Function CreateTKQueueItem(ByVal intPersonID As Integer, _
                                                                       ByVal intSolicitationID As Integer, _
                                                                       ByVal strExternalID As String, _
                                                                       ByVal intSecurityID As Integer, _
                                                                       ByVal blnRead As Boolean, _
                                                                       ByVal intProfileID As Integer) As Integer
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        With GetDatabaseObject().SystemField
            ' Person and solicitation IDs are stored as given, while a security of 0 or less
            ' becomes null. AddRow's result is returned unchanged.
            Return AddRow(GetDatabaseObject().SystemTable.cTKQUEUE, "", New clsDBParameter(cCOL_TACIT_PERSONID, intPersonID), New clsDBParameter(.cSOLICITATIONID, intSolicitationID), _
             New clsDBParameter(.cEXTERNALID, strExternalID), New clsDBParameter(.cSECURITYID, NullIfZero(intSecurityID)), New clsDBParameter(.cISREAD, blnRead), _
             New clsDBParameter(.cLASTMODIFIEDDATE, Now))
        End With
    End Function


    <WebMethod(EnableSession:=True)> Public Function UpdateTKQueueItem(ByVal intQueueID As Integer, _
                                                                       ByVal strSubject As String, _
                                                                       ByVal blnRead As Boolean, _
                                                                       ByVal intProfileID As Integer) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        With GetDatabaseObject().SystemField
            ' Only the subject, the read flag and LastModifiedDate change, and UpdateRow's result
            ' is returned.
            Return UpdateRow(GetDatabaseObject().SystemTable.cTKQUEUE, intQueueID, "", New clsDBParameter(.cSUBJECT, strSubject), New clsDBParameter(.cISREAD, blnRead), _
             New clsDBParameter(.cLASTMODIFIEDDATE, Now))
        End With
    End Function

    <WebMethod(EnableSession:=True)> Public Sub ChangeTKQueueReadStatus(ByVal intQueueID As Integer, _
                                                                        ByVal blnIsRead As Boolean, _
                                                                        ByVal intProfileID As Integer)
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' The read flag is set through a stored procedure keyed only by the queue ID.
        objDatabase.ExecuteProcedure(objDatabase.SystemStoredProcedure.cTKQueue_Solicitation_Read, objDatabase.ParameterCollection("QueueID", intQueueID, "IsRead", blnIsRead))
    End Sub
    <WebMethod(EnableSession:=True)> Public Sub ChangeTKQueueVisibility(ByVal intQueueID As Integer, _
                                                                        ByVal blnVisible As Boolean, _
                                                                        ByVal intProfileID As Integer)
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The solicitation shown or hidden in one person's queue.
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        objDatabase.ExecuteProcedure(objDatabase.SystemStoredProcedure.cTKSolicitation_Visible, objDatabase.ParameterCollection("QueueID", intQueueID, "Visible", blnVisible))
    End Sub

    <WebMethod(EnableSession:=True)> Public Sub GetConfigInfo(ByRef intSessionTimeOut As Integer, _
                                                              ByRef intTacitRefreshInterval As Integer, _
                                                              ByRef strSolPeriodCode As String, _
                                                              ByRef intSolPeriodUnit As Integer, _
                                                              ByRef strTacitPeriodCode As String, _
                                                              ByRef intTacitPeriodUnit As Integer, _
                                                              ByRef intDefaultWeightingID As Integer)
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        ' One configuration row supplies all seven values, so an empty configuration result makes
        ' K1ConfigurationRow throw.
        Dim objDR As DataRow = K1ConfigurationRow()
        With objDatabase.SystemField
            intSessionTimeOut = intConvToInt(objDR(.cSESSIONTIMEOUT))
            intTacitRefreshInterval = intConvToInt(objDR(.cTACITREFRESHINTERVAL))
            ' Period IDs are resolved to their codes through clsPeriod.GetItem, while the unit
            ' counts are returned as plain numbers.
            strSolPeriodCode = clsPeriod.GetItem(intConvToInt(objDR(.cSOLICITCURRENCYPERIODID)), objDatabase).Code
            intSolPeriodUnit = intConvToInt(objDR(.cSOLICITCURRENCYPERIODUNIT))
            strTacitPeriodCode = clsPeriod.GetItem(intConvToInt(objDR(.cTACITCURRENCYPERIODID)), objDatabase).Code
            intTacitPeriodUnit = intConvToInt(objDR(.cTACITCURRENCYPERIODUNIT))
            ' This is the same default weighting that CreateSolicitation stores on new
            ' solicitations.
            intDefaultWeightingID = intConvToInt(objDR(.cTACITDEFAULTWEIGHTINGID))
        End With
    End Sub

    ''' <summary>A list procedure's rows for the profile's person, current at dtNow when blnUseDate.</summary>
    Private Function PersonList(ByVal strProcedure As String, ByVal intProfileID As Integer, ByVal blnUseDate As Boolean, ByVal dtNow As Date) As DataSet
        Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
        Dim objProfile As clsProfile = GetUserProfile_byID(intProfileID)
        ' A profile that is not found, or that has no person, queries with PersonID 0.
        Dim intPersonID As Integer = If(objProfile Is Nothing OrElse objProfile.Person Is Nothing, 0, objProfile.Person.ID)
        ' Each list procedure gets the same three parameters: PersonID, UseDate and CurrentDate.
        Return ListDataSet(objDatabase.GetDataTable(strProcedure, objDatabase.ParameterCollection("PersonID", intPersonID, "UseDate", blnUseDate, "CurrentDate", dtNow)))
    End Function

    Private Function K1ConfigurationRow() As DataRow
        ' The configuration procedure runs again on every call and its first row is taken. No rows
        ' raises an IndexOutOfRangeException.
        Return GetDatabaseObject().GetDataTable(GetDatabaseObject().SystemStoredProcedure.cK1CONFIG_GETDEFAULT).Rows(0)
    End Function

    Private Shared Function ListDataSet(ByVal dtRows As DataTable) As DataSet
        Dim objDS As New DataSet
        ' A DataTable can belong to only one DataSet, so each table passed here must not already
        ' be in another one. The tables passed below are all freshly loaded.
        objDS.Tables.Add(dtRows)
        Return objDS
    End Function

    ''' <summary>Nothing (a null) for an ID of 0.</summary>
    Private Shared Function NullIfZero(ByVal intID As Integer) As Object
        ' Any ID of 0 or less becomes Nothing: 5 stays 5, while 0 and -3 both become Nothing.
        Return If(intID > 0, CType(intID, Object), Nothing)
    End Function

End Class
End Namespace
