Imports System.Web.Services
Imports TORMEVEL.WebService
Imports TORMEVEL.Support
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports k1.MessagingTranscoder

<WebService(Namespace:="http://localhost/TORMEVEL/Report")> _
Public Class Report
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

    ''' <summary>Loads a table into a dataset, given a sql string, and adds to it some extra data
    ''' about all fields in the table. This data is required by S1</summary>
    <WebMethod(EnableSession:=True)> Public Function GETSEARCHRESULTS(ByVal strTableName As String, ByVal strSQL As String, ByVal intProfileID As Integer) As DataSet
    End Function

    ''' <summary>Loads a table into a dataset, given a sql string, and adds to it some extra data
    ''' about all fields in the table. This data is required by S1</summary>
    Private Function GetFieldInfos(ByVal strTableName As String, ByVal objDataSet As DataSet, ByVal objDataTable As DataTable, _
        ByVal objProfile As clsProfile, ByVal objConfigProfile As clsProfile) As DataTable
    End Function

    ''' <summary>Creates an empty datatable with default stucture required by S1</summary>
    Private Function CreateFormatTable() As DataTable
    End Function

    ''' <summary>Writes a report in the edoc table of the database and adds a row in the 
    ''' saved report table for this report and returns the saved report ID and the file itself</summary>
    <WebMethod(EnableSession:=True)> Public Function SENDFILE(ByVal strTableName As String, _
                                ByVal strExternalID As String, _
                                ByVal strFileName As String, _
                                ByVal arrBytes() As Byte, _
                                ByVal intProfileID As Integer, _
                                ByVal intSecurityID As Integer) As Integer
    End Function

    ''' <summary>Writes a report in the edoc table of the database and adds a row in the 
    ''' saved report table for this report and returns the saved report ID and the file itself</summary>
    <WebMethod(EnableSession:=True, MessageName:="SendFile2")> Public Function SENDFILE(ByVal strTableName As String, _
                            ByVal strExternalID As String, _
                            ByVal strFileName As String, _
                            ByVal strContentType As String, _
                            ByVal arrBytes() As Byte, _
                            ByVal intProfileID As Integer, _
                            ByVal intSecurityID As Integer) As Integer
    End Function

    Private Function CreateEDOC(ByVal strName As String, _
                                ByVal strFileName As String, _
                                ByVal intSecurityID As Integer, _
                                ByVal strContentType As String, _
                                ByVal arrBytes() As Byte, _
                        ByVal dicTables As clsTableDictionary, _
                        ByVal objProfile As clsProfile, _
                        ByVal objDatabaseBase As clsDatabaseBase, _
                        ByVal objTransaction As clsTransaction) As Integer
    End Function

    Private Function CreateSavedReport(ByVal strName As String, _
                                      ByVal intEDOCID As Integer, _
                                      ByVal intSecurityID As Integer, _
                                      ByVal intProfileID As Integer, _
                                    ByVal objAppliesToTable As clsTable, _
                                     ByVal dicTables As clsTableDictionary, _
                                     ByVal objProfile As clsProfile, _
                                     ByVal objDatabaseBase As clsDatabaseBase, _
                                     ByVal objTransaction As clsTransaction) As Integer
    End Function

    ' Getting the report
    ' ==================

   <WebMethod(EnableSession:=True)> Public Function GETREPORTLIST(ByVal strTableName As String, ByVal intUserProfileID As Integer) As DataSet

   End Function

   ''' <summary>Loads a table into a dataset, given a sql string, and adds to it some extra data
   ''' about all fields in the table. This data is required by S1</summary>
    <WebMethod(EnableSession:=True)> Public Function GETREPORT(ByVal intSavedReportID As Integer, ByRef arrBytes As Byte(), ByRef strFileName As String, ByRef strErrMessage As String) As Integer

    End Function

    <WebMethod(EnableSession:=True)> Public Function UPDATEREPORT(ByVal intSavedReportID As Integer, ByVal strExternalID As String, ByVal strFileName As String, ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal intSecurityID As Integer) As Boolean
    End Function

    Private Function UpdateSavedReport(ByVal intSavedReportID As Integer, _
                                      ByVal strName As String, _
                                      ByVal intSecurityID As Integer, _
                                     ByVal dicTables As clsTableDictionary, _
                                     ByVal objDatabaseBase As clsDatabaseBase, _
                                     ByVal objTransaction As clsTransaction) As Integer
    End Function

    Private Sub UpdateEDOC(ByVal intEDOCID As Integer, _
                           ByVal strName As String, _
                            ByVal strFileName As String, _
                           ByVal intSecurityID As Integer, _
                            ByVal arrBytes() As Byte, _
                           ByVal dicTables As clsTableDictionary, _
                           ByVal objDatabaseBase As clsDatabaseBase, _
                           ByVal objTransaction As clsTransaction)
    End Sub

End Class
