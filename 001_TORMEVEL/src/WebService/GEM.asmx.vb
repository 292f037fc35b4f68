Imports System.Web.Services
Imports System.Web
Imports TORMEVEL.Support
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports System.IO

Namespace WebService


<WebService(Namespace:="http://localhost/TORMEVEL/GEM")> _
Public Class GEM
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

    ' everything below this line is custom code

    ' instance members
    Private ReadOnly cGEM_CURRENT_BLOB_INFO As String ' name of field identifying the current blob field

    ' construction
    ' ===========================================================================================================

    Protected Overrides Sub InitialiseMembers()
    End Sub

    ''' <summary>gets a list of client EXEs that are allowed to use this web service</summary>
    Protected Overrides Function GetValidClients() As clsClientDictionary
    End Function

    ' licencing related methods
    ' ===========================================================================================================

    ''' <summary>calls clsLicenceReaderWriterBase.ValidateLicence</summary>
   <WebMethod(EnableSession:=True)> Public Function ValidateLicence(ByVal strLicenceFile As String, _
                                                                    ByVal strApplicationVariable As String, _
                                                                    ByRef strErrorMessage As String) As Boolean
   End Function

   ''' <summary>calls clsLicenceReaderWriterBase.CheckLicenceMailboxes</summary>
    <WebMethod(EnableSession:=True)> Public Function CheckLicenceMailboxes(ByVal strApplicationVariable As String, _
                                                                    ByRef intNumberOfMailBoxes As Integer, _
                                                                    ByRef strErrorMessage As String) As Boolean
    End Function

   ''' <summary>Finds a user's user profileID from their Username</summary>
   ''' <param name="strUsername">user's Username</param>
   ''' <param name="intUserProfileId">The user's UserProfileID</param>
   ''' <returns>True if we found the login, False otherwise</returns>
   ''' <remarks>The user's UserProfileId is used to generate a new SessionId</remarks>
   <WebMethod(EnableSession:=True)> Public Function GetUserProfileID(ByVal strUsername As String, _
                                                               ByRef intUserProfileId As Integer) As Boolean
   End Function

   <WebMethod(EnableSession:=True)> Public Function GEMTablesExist() As Boolean
   End Function


   ''' <summary>executes a stored procedure</summary>
    <WebMethod(EnableSession:=True)> Public Sub ExecuteProcedure(ByVal strStoredProcedure As String, ByRef arrParameters()() As Byte)
    End Sub

   ''' <summary>execute an sql string</summary>
   <WebMethod(EnableSession:=True)> Public Sub ExecuteSQL(ByVal strSQL As String)
   End Sub

   ''' <summary>gets a datatable from a stored procedure</summary>
   <WebMethod(EnableSession:=True)> Public Function GetDataTable(ByVal strStoredProcedure As String, _
                                                                 ByVal arrParameters()() As Byte) As DataSet
   End Function

   ''' <summary>gets a datatable from an sql string</summary>
   ''' <param name="strSQL">sql to be run</param>
   ''' <returns>dataset containing table created by sql</returns>
   <WebMethod(EnableSession:=True)> Public Function GetDataTableBySQL(ByVal strSQL As String) As DataSet

   End Function

   ''' <summary>uploads a file to the application server</summary>
   ''' <param name="strName">the filename to save the file as</param>
   ''' <param name="arrBytes">contains the file bytes</param>
   ''' <param name="blnAppend">if blnAppend is true then the file is appended to the existing file</param>
    <WebMethod(EnableSession:=True)> Public Function UploadFile(ByVal strName As String, ByVal arrBytes() As Byte, ByVal blnAppend As Boolean) As Boolean
    End Function

    Private Sub ThrowException(ByVal strWebMethod As String, ByVal objException As Exception)
    End Sub

    ''' <summary>dummy function to added new fields to support new events that are not fired
    ''' automatically by the client (e.g Upload, DownloadNext). For each method added,
    ''' the version of the .net control must also be changed (otherwise the client overwrites
    ''' the strWebServiceName field defined here</summary>
    ''' <param name="strTableName">name of table containing field to write to</param>
    ''' <param name="strFieldName">name of field to write to</param>
    ''' <param name="intDataType">sqltype of field to write to</param>
    ''' <param name="intDataLength">max length of field to write to (also forms part of definition).
    ''' If intDataLength is 0 then the field is blob</param>
    ''' <param name="intID">ID to identify record to fill in (also fills case of frequency and case
    ''' accession date</param>
   <WebMethod(EnableSession:=True)> Public Sub WriteBlob(ByVal strTableName As String, _
                                                         ByVal strFieldName As String, _
                                                         ByVal intDataType As System.Data.SqlDbType, _
                                                         ByVal intDataLength As Integer, _
                                                         ByVal intID As Integer)
   End Sub

   ''' <summary>a copy of objBase.SerializeParameterCollection</summary>
   ''' <param name="colParams">the parameter collection to be serialized.
   ''' It is serialized to an array of byte arrays</param>
    Private Function SerializeParameterCollection(ByVal colParams As clsDBIParameterCollection) As Byte()()

    End Function

   ''' <summary>a copy of objBase.DeserializeParameterCollection</summary>
   ''' <param name="arrParameters">the array of byte arrays holding the serialised parameters</param>
   ''' <returns>a clsDBIParameterCollection</returns>
    Private Function DeserializeParameterCollection(ByVal arrParameters()() As Byte) As clsDBIParameterCollection

    End Function

    ''' <summary>
    ''' creates a clsFileInfo object from a file name and array of bytes
    ''' </summary>
    ''' <param name="arrBytes">an file stored as an array of bytes</param>
    Public Function CreateFileInfo(ByVal strName As String, _
                                     ByVal arrBytes() As Byte) As clsFileInfo
    End Function

   <WebMethod()> _
   Public Function ApplicationStart(ByVal strApplicationName As String, _
         ByRef strUser As String, _
         ByRef strMachine As String) As Boolean

   End Function

   <WebMethod()> _
   Public Function ApplicationRefresh(ByVal strApplicationName As String) As Boolean

   End Function

   <WebMethod()> _
   Public Function ApplicationClose(ByVal strApplicationName As String) As Boolean

   End Function

End Class

End Namespace
