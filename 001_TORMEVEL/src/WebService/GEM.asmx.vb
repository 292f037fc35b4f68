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
    Private ReadOnly cGEM_CURRENT_BLOB_INFO As String = "GEMCurrentBlobInfo" ' name of field identifying the current blob field

    ' construction
    ' ===========================================================================================================

    Protected Overrides Sub InitialiseMembers()
        LoadApplicationObj()
    End Sub

    ''' <summary>gets a list of client EXEs that are allowed to use this web service</summary>
    Protected Overrides Function GetValidClients() As clsClientDictionary
        Dim colClients As New clsClientDictionary
        colClients.Add(WebServiceClients.cGEM)
        Return colClients
    End Function

    ' licencing related methods
    ' ===========================================================================================================

    ''' <summary>calls clsLicenceReaderWriterBase.ValidateLicence</summary>
   <WebMethod(EnableSession:=True)> Public Function ValidateLicence(ByVal strLicenceFile As String, _
                                                                    ByVal strApplicationVariable As String, _
                                                                    ByRef strErrorMessage As String) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Return clsLicenceReaderWriterBase.ValidateLicence(gSysDir & strLicenceFile, strApplicationVariable, strErrorMessage)
   End Function

   ''' <summary>calls clsLicenceReaderWriterBase.CheckLicenceMailboxes</summary>
    <WebMethod(EnableSession:=True)> Public Function CheckLicenceMailboxes(ByVal strApplicationVariable As String, _
                                                                    ByRef intNumberOfMailBoxes As Integer, _
                                                                    ByRef strErrorMessage As String) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Return clsLicenceReaderWriterBase.CheckLicenceMailboxes(strApplicationVariable, intNumberOfMailBoxes, strErrorMessage)
    End Function

   ''' <summary>Finds a user's user profileID from their Username</summary>
   ''' <param name="strUsername">user's Username</param>
   ''' <param name="intUserProfileId">The user's UserProfileID</param>
   ''' <returns>True if we found the login, False otherwise</returns>
   ''' <remarks>The user's UserProfileId is used to generate a new SessionId</remarks>
   <WebMethod(EnableSession:=True)> Public Function GetUserProfileID(ByVal strUsername As String, _
                                                               ByRef intUserProfileId As Integer) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objProfile As clsProfile = GetUserProfile(strUsername)
        If objProfile Is Nothing Then Return False
        intUserProfileId = objProfile.ID
        Return True
   End Function

   <WebMethod(EnableSession:=True)> Public Function GEMTablesExist() As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The application's tables hold GEM's own (named GEM...).
        LoadApplicationObj()
        For Each objTable As clsTable In CType(Application("Tables"), clsTableDictionary).Values
            If objTable.Name.StartsWith("GEM", StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
   End Function


   ''' <summary>executes a stored procedure</summary>
    <WebMethod(EnableSession:=True)> Public Sub ExecuteProcedure(ByVal strStoredProcedure As String, ByRef arrParameters()() As Byte)
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Try
            ' The parameters go back with their output values.
            Dim colParams As clsDBIParameterCollection = DeserializeParameterCollection(arrParameters)
            GetDatabaseObject().ExecuteProcedure(strStoredProcedure, colParams)
            arrParameters = SerializeParameterCollection(colParams)
        Catch ex As Exception
            ThrowException("ExecuteProcedure", ex)
        End Try
    End Sub

   ''' <summary>execute an sql string</summary>
   <WebMethod(EnableSession:=True)> Public Sub ExecuteSQL(ByVal strSQL As String)
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Try
            GetDatabaseObject().ExecuteSQL(strSQL)
        Catch ex As Exception
            ThrowException("ExecuteSQL", ex)
        End Try
   End Sub

   ''' <summary>gets a datatable from a stored procedure</summary>
   <WebMethod(EnableSession:=True)> Public Function GetDataTable(ByVal strStoredProcedure As String, _
                                                                 ByVal arrParameters()() As Byte) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDS As New DataSet
        Try
            objDS.Tables.Add(GetDatabaseObject().GetDataTable(strStoredProcedure, DeserializeParameterCollection(arrParameters)))
        Catch ex As Exception
            ThrowException("GetDataTable", ex)
        End Try
        Return objDS
   End Function

   ''' <summary>gets a datatable from an sql string</summary>
   ''' <param name="strSQL">sql to be run</param>
   ''' <returns>dataset containing table created by sql</returns>
   <WebMethod(EnableSession:=True)> Public Function GetDataTableBySQL(ByVal strSQL As String) As DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDS As New DataSet
        Try
            objDS.Tables.Add(GetDatabaseObject().GetDataTableBySQL(strSQL))
        Catch ex As Exception
            ThrowException("GetDataTableBySQL", ex)
        End Try
        Return objDS
   End Function

   ''' <summary>uploads a file to the application server</summary>
   ''' <param name="strName">the filename to save the file as</param>
   ''' <param name="arrBytes">contains the file bytes</param>
   ''' <param name="blnAppend">if blnAppend is true then the file is appended to the existing file</param>
    <WebMethod(EnableSession:=True)> Public Function UploadFile(ByVal strName As String, ByVal arrBytes() As Byte, ByVal blnAppend As Boolean) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' The session's current blob: a new file, or the one started before with these bytes after it.
        Dim objFileInfo As clsFileInfo = TryCast(Session(cGEM_CURRENT_BLOB_INFO), clsFileInfo)
        If blnAppend AndAlso objFileInfo IsNot Nothing Then
            clsFileInfo.AppendToTempFileForProfile(objFileInfo, arrBytes)
        Else
            Session(cGEM_CURRENT_BLOB_INFO) = CreateFileInfo(strName, arrBytes)
        End If
        Return True
    End Function

    Private Sub ThrowException(ByVal strWebMethod As String, ByVal objException As Exception)
        Throw New SoapException(strWebMethod & ": " & objException.Message, SoapException.ServerFaultCode, objException)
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
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objFileInfo As clsFileInfo = TryCast(Session(cGEM_CURRENT_BLOB_INFO), clsFileInfo)
        If objFileInfo Is Nothing Then ThrowException("WriteBlob", New InvalidOperationException("No file has been uploaded."))
        Try
            GetDatabaseObject().WriteBLOB(Nothing, strTableName, strFieldName, intDataType, intDataLength, intID, objFileInfo.FileAndPath)
        Catch ex As Exception
            ThrowException("WriteBlob", ex)
        End Try
   End Sub

   ''' <summary>a copy of objBase.SerializeParameterCollection</summary>
   ''' <param name="colParams">the parameter collection to be serialized.
   ''' It is serialized to an array of byte arrays</param>
    Private Function SerializeParameterCollection(ByVal colParams As clsDBIParameterCollection) As Byte()()
        ' One array per parameter: name, direction, type, then the value (its type code and text,
        ' or its bytes).
        Dim arrParameters(colParams.Count - 1)() As Byte
        For intLoop As Integer = 0 To colParams.Count - 1
            Dim objParam As IDbDataParameter = colParams(intLoop)
            Dim objStream As New MemoryStream
            Dim objWriter As New BinaryWriter(objStream)
            objWriter.Write(objParam.ParameterName)
            objWriter.Write(CInt(objParam.Direction))
            objWriter.Write(CInt(objParam.DbType))
            Dim objValue As Object = If(objParam.Value, DBNull.Value)
            If TypeOf objValue Is Byte() Then
                objWriter.Write(CInt(TypeCode.Object))
                objWriter.Write(CType(objValue, Byte()).Length)
                objWriter.Write(CType(objValue, Byte()))
            Else
                objWriter.Write(CInt(Convert.GetTypeCode(objValue)))
                objWriter.Write(If(TypeOf objValue Is Date, CDate(objValue).ToString("o"), Convert.ToString(objValue, System.Globalization.CultureInfo.InvariantCulture)))
            End If
            objWriter.Flush()
            arrParameters(intLoop) = objStream.ToArray()
        Next
        Return arrParameters
    End Function

   ''' <summary>a copy of objBase.DeserializeParameterCollection</summary>
   ''' <param name="arrParameters">the array of byte arrays holding the serialised parameters</param>
   ''' <returns>a clsDBIParameterCollection</returns>
    Private Function DeserializeParameterCollection(ByVal arrParameters()() As Byte) As clsDBIParameterCollection
        Dim colParams As New clsDBIParameterCollection
        If arrParameters Is Nothing Then Return colParams
        For Each arrParameter As Byte() In arrParameters
            Dim objReader As New BinaryReader(New MemoryStream(arrParameter))
            Dim strName As String = objReader.ReadString()
            Dim eDirection As ParameterDirection = CType(objReader.ReadInt32(), ParameterDirection)
            Dim eDbType As DbType = CType(objReader.ReadInt32(), DbType)
            Dim eTypeCode As TypeCode = CType(objReader.ReadInt32(), TypeCode)
            Dim objValue As Object
            Select Case eTypeCode
                Case TypeCode.Object : objValue = objReader.ReadBytes(objReader.ReadInt32())
                Case TypeCode.DBNull : objReader.ReadString() : objValue = Nothing
                Case TypeCode.DateTime : objValue = Date.Parse(objReader.ReadString(), System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.RoundtripKind)
                Case Else : objValue = Convert.ChangeType(objReader.ReadString(), eTypeCode, System.Globalization.CultureInfo.InvariantCulture)
            End Select
            Dim objParam As IDbDataParameter = GetDatabaseObject().CreateCommandParameter(strName.TrimStart("@"c, ":"c), objValue)
            objParam.Direction = eDirection
            objParam.DbType = eDbType
            colParams.Add(objParam)
        Next
        Return colParams
    End Function

    ''' <summary>
    ''' creates a clsFileInfo object from a file name and array of bytes
    ''' </summary>
    ''' <param name="arrBytes">an file stored as an array of bytes</param>
    Public Function CreateFileInfo(ByVal strName As String, _
                                     ByVal arrBytes() As Byte) As clsFileInfo
        Dim objFileInfo As New clsFileInfo("", "", arrBytes.Length, 0, cGEM_CURRENT_BLOB_INFO, Now, "", Path.GetFileName(strName))
        objFileInfo.FileAndPath = clsFileInfo.SaveTempFileForProfile(objFileInfo, arrBytes, Session.SessionID, "0", cGEM_CURRENT_BLOB_INFO)
        Return objFileInfo
    End Function

   <WebMethod()> _
   Public Function ApplicationStart(ByVal strApplicationName As String, _
         ByRef strUser As String, _
         ByRef strMachine As String) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        ' One running copy of an application: False, with who runs it where, when another runs it.
        Dim objStatus As clsDRMStatus = TryCast(Application(strApplicationName), clsDRMStatus)
        Dim strRunningMachine As String = CStr(Application(strApplicationName & cMACHINE))
        If objStatus IsNot Nothing AndAlso objStatus.InUse AndAlso (objStatus.User <> strUser OrElse strRunningMachine <> strMachine) Then
            strUser = objStatus.User
            strMachine = strRunningMachine
            Return False
        End If
        KeepClientStatus(strApplicationName, New clsDRMStatus(strUser, True), strUser, True)
        Application(strApplicationName & cMACHINE) = strMachine
        Return True
   End Function

   ''' <summary>The suffix of the Application entry holding the machine a started application runs on.</summary>
   Private Const cMACHINE As String = ".Machine"


   <WebMethod()> _
   Public Function ApplicationRefresh(ByVal strApplicationName As String) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objStatus As clsDRMStatus = TryCast(Application(strApplicationName), clsDRMStatus)
        If objStatus Is Nothing Then Return False
        objStatus.LastActivity = Now
        Return True
   End Function

   <WebMethod()> _
   Public Function ApplicationClose(ByVal strApplicationName As String) As Boolean
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Application.Remove(strApplicationName)
        Application.Remove(strApplicationName & cMACHINE)
        Return True
   End Function

End Class

End Namespace
