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

    Public Enum enmMsg_TypeID

        TacitItem
        Solicitation
    End Enum

    Public Enum enumFilter
        ALL
        TACIT_ITEMS
        SOLICITATIONS

    End Enum

    Enum enumTacitType
        SOLICITATION
        TACIT_ITEM
    End Enum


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

    <WebMethod(EnableSession:=True)> Public Function Login(ByVal strUser As String, _
                                                           ByVal strPassword As String, _
                                                           ByVal strCreatedBy As String, _
                                                           ByRef intProfileID As Integer, _
                                                           ByRef intPersonID As Integer, _
                                                           ByRef dtLastLogin As Date) As Boolean
    End Function


    <WebMethod(EnableSession:=True)> Public Sub UpdateLastLogin(ByRef dtLastLogin As Date, _
                                                         ByVal intProfileID As Integer)


    End Sub

    <WebMethod(EnableSession:=True)> Public Function RegisterUser(ByVal strAppVar As String, _
                                                                  ByVal strLicenseFile As String, _
                                                                  ByVal strCreatedBy As String, _
                                                                  ByRef strWarningMessage As String, _
                                                                  ByVal intProfileID As Integer) As Boolean


    End Function

    <WebMethod(EnableSession:=True)> Public Function RefreshLicence(ByVal strAppVar As String) As Integer
    End Function

    <WebMethod(EnableSession:=True)> Public Function RemoveLicence(ByVal intProfileID As Integer, ByVal strAppVar As String, ByVal strCreatedBy As String) As Integer
    End Function

    <WebMethod(EnableSession:=True)> Public Function GetSolicitations(ByVal intProfileID As Integer, _
                                                                      ByVal blnUseDate As Boolean, _
                                                                      ByRef dtNow As Date) As DataSet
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


    End Function

    <WebMethod(EnableSession:=True)> Public Function CheckTableIntegrity(ByVal strTable As String, _
                                                                         ByVal intID As Integer, _
                                                                         ByVal intProfileID As Integer) As Boolean
    End Function


    <WebMethod(EnableSession:=True)> Public Function GetTacits(ByVal intProfileID As Integer, ByVal blnUseDate As Boolean, ByRef dtNow As Date) As DataSet


    End Function

    <WebMethod(EnableSession:=True)> Public Function GetReplies(ByVal intProfileID As Integer, _
                                                                ByVal intSolicitationID As Integer, _
                                                                ByVal blnUseDate As Boolean, _
                                                                ByRef dtNow As Date) As DataSet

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


    End Function

    <WebMethod(EnableSession:=True)> Public Sub ChangeTacitVisibility(ByVal intTacitID As Integer, _
                                                                      ByVal blnVisible As Boolean, _
                                                                      ByVal intProfileID As Integer)

    End Sub

    <WebMethod(EnableSession:=True)> Public Function GetSecureList(ByVal intProfileID As Integer, _
                                                                       ByVal strTable As String, _
                                                                       ByVal strSort As String) As DataSet


    End Function

    <WebMethod(EnableSession:=True)> Public Function GetMailItems(ByVal intMailListID As Integer) As DataSet


    End Function

    <WebMethod(EnableSession:=True)> Public Function CreateMailListReference(ByVal intSolicitationID As Integer, _
                                                                             ByVal intMailListID As Integer, _
                                                                             ByVal intProfileID As Integer) As Boolean
    End Function


    <WebMethod(EnableSession:=True)> Public Function GetMailListReferences(ByVal intSolicitationID As Integer) As DataSet


    End Function

    <WebMethod(EnableSession:=True)> Public Function GetTKQueues(ByVal intSolicitationID As Integer) As DataSet



    End Function

    <WebMethod(EnableSession:=True)> Public Function CreateTKQueueItem(ByVal intPersonID As Integer, _
                                                                       ByVal intSolicitationID As Integer, _
                                                                       ByVal strExternalID As String, _
                                                                       ByVal intSecurityID As Integer, _
                                                                       ByVal blnRead As Boolean, _
                                                                       ByVal intProfileID As Integer) As Integer
    End Function


    <WebMethod(EnableSession:=True)> Public Function UpdateTKQueueItem(ByVal intQueueID As Integer, _
                                                                       ByVal strSubject As String, _
                                                                       ByVal blnRead As Boolean, _
                                                                       ByVal intProfileID As Integer) As Boolean
    End Function

    <WebMethod(EnableSession:=True)> Public Sub ChangeTKQueueReadStatus(ByVal intQueueID As Integer, _
                                                                        ByVal blnIsRead As Boolean, _
                                                                        ByVal intProfileID As Integer)

    End Sub
    <WebMethod(EnableSession:=True)> Public Sub ChangeTKQueueVisibility(ByVal intQueueID As Integer, _
                                                                        ByVal blnVisible As Boolean, _
                                                                        ByVal intProfileID As Integer)

    End Sub

    <WebMethod(EnableSession:=True)> Public Sub GetConfigInfo(ByRef intSessionTimeOut As Integer, _
                                                              ByRef intTacitRefreshInterval As Integer, _
                                                              ByRef strSolPeriodCode As String, _
                                                              ByRef intSolPeriodUnit As Integer, _
                                                              ByRef strTacitPeriodCode As String, _
                                                              ByRef intTacitPeriodUnit As Integer, _
                                                              ByRef intDefaultWeightingID As Integer)

    End Sub

End Class
End Namespace
