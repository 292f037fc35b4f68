Imports System.Web
Imports System.Web.Services
Imports Microsoft.Web.Services2
Imports Microsoft.Web.Services2.Security
Imports Microsoft.Web.Services2.Security.Tokens
Imports TORMEVEL.WebService
Imports TORMEVEL.MessagingTranscoder

<WebService(Namespace:="http://localhost/TORMEVEL/FileDownload")> _
Public Class FileDownload
   Inherits System.Web.Services.WebService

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

   ''' <summary>The 1st method to call. Stores the attachment temporarily.</summary>
   ''' <param name="strTable">The main table involved</param>
   ''' <param name="strField">The attachment field sending data to</param>
   ''' <param name="strFileName">The name of the file</param>
   ''' <param name="strPageIndex">The index of the tab item used by the client to display this field</param>
   ''' <param name="strSessionID">An id passed by the client to identify all Upload/Download on a particular page</param>
   ''' <param name="intID">The ID of the record in the main table this field belongs to (not the ID of the field value) </param>
   ''' <param name="intFileSize">[OUT] An integer indicating the total file size of the file to be uploaded</param>
   ''' <returns>An Ok or an Error</returns>
   <WebMethod()> Public Function SaveTempFile(ByVal strTable As String, _
                                                   ByVal strField As String, _
                                                   ByVal strFileName As String, _
                                                   ByVal strSessionID As String, _
                                                   ByVal strPageIndex As String, _
                                                   ByVal intID As Integer, _
                                                   ByRef intFileSize As Integer) As String
        If Not validateRequest() Then Return "The request could not be validated."
        Try
            If Application("Database") Is Nothing Then clsGlobal.LoadApplication(Application)
            Dim strTempFile As String = TempFilePath(strFileName, strSessionID)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strTempFile))
            CType(Application("Database"), clsDatabaseBase).ReadBLOB(Nothing, strTable, strField, intID, strTempFile)
            intFileSize = CInt(New IO.FileInfo(strTempFile).Length)
            Return "OK"
        Catch ex As Exception
            Return ex.Message
        End Try
   End Function

   ''' <summary>The 2nd method to call. Provides total file size for client use.</summary>
   ''' <param name="strTempfile">The file to get size of</param>
   ''' <returns>An integer indicating the file's size in bytes</returns>
   <WebMethod()> Public Function GetFileSize(ByVal strTempfile As String) As Integer
        If Not validateRequest() Then Return 0
        ' The name SaveTempFile gave it: the session ID, "_" and the file's name.
        Dim objFile As New IO.FileInfo(TempFilePath(strTempfile, ""))
        Return If(objFile.Exists, CInt(objFile.Length), 0)
   End Function

   ''' <summary>The 3rd method to call. Deletes a file.</summary>
   ''' <param name="strTempFile">The file in question</param>
   ''' <remarks>Called if client is trying to delete a file.</remarks>
    <WebMethod()> Public Function DeleteTempFile(ByVal strTempFile As String, _
                                    ByVal strSessionID As String) As Boolean
        If Not validateRequest() Then Return False
        Return CBool(DeleteFile(strTempFile, strSessionID))
    End Function
   Private Function DeleteFile(ByVal strTempFile As String, ByVal strSessionID As String) As Object
        Dim strPath As String = TempFilePath(strTempFile, strSessionID)
        If Not IO.File.Exists(strPath) Then Return False
        IO.File.Delete(strPath)
        Return True
   End Function

   ''' <summary>The file's place in the temporary folder, under the session's prefix.</summary>
   Private Function TempFilePath(ByVal strFileName As String, ByVal strSessionID As String) As String
        Return gSysDir & gcTEMPFOLDER & If(strSessionID = "", "", strSessionID & "_") & IO.Path.GetFileName(strFileName)
   End Function

   ''' <summary>Actually downlaods a file</summary>
   ''' <param name="strTempFile">The name of the file</param>
   ''' <param name="strSessionID">id for this file</param>
   ''' <param name="arrBytes">buffer to hold the file</param>
   ''' <param name="intChunkIndex">the chunk that will be read</param>
   ''' <param name="intChunkSize">the size of the chunk</param>
   ''' <returns>OK or error message</returns>
   ''' <remarks>Reads a chunk, then tests if last read, and then returns file if it is.</remarks>
   <WebMethod()> Public Function DownloadFile(ByVal strTempFile As String, _
                                                   ByVal strSessionID As String, _
                                                   ByRef arrBytes() As Byte, _
                                                   ByVal intChunkIndex As Integer, _
                                                   ByVal intChunkSize As Integer, _
                                                   ByVal blnDeleteFile As Boolean) As Boolean
        If Not validateRequest() Then Return False
        Dim strPath As String = TempFilePath(strTempFile, strSessionID)
        If Not IO.File.Exists(strPath) Then Return False
        Dim blnLast As Boolean
        Using objFile As New IO.FileStream(strPath, IO.FileMode.Open, IO.FileAccess.Read)
            Dim lngOffset As Long = CLng(intChunkIndex) * intChunkSize
            ReDim arrBytes(CInt(Math.Max(0, Math.Min(intChunkSize, objFile.Length - lngOffset))) - 1)
            objFile.Position = Math.Min(lngOffset, objFile.Length)
            objFile.Read(arrBytes, 0, arrBytes.Length)
            blnLast = lngOffset + intChunkSize >= objFile.Length
        End Using
        If blnLast AndAlso blnDeleteFile Then DeleteFile(strTempFile, strSessionID)
        Return True
    End Function


   Private Function validateRequest() As Boolean
        Return clsWebServiceBase.ValidateRequest(clsWebServiceBase.ConfiguredStrict())
   End Function
   Private Function GetTokenUserName() As String
        Return clsWebServiceBase.GetTokenUserName()
   End Function
   Private Function IsMessageSigned(ByVal context As SoapContext) As Boolean
        Return clsWebServiceBase.IsMessageSigned(context)
   End Function
   Private Function GetBodySigningToken(ByVal requestContext As SoapContext) As UsernameToken
        Return clsWebServiceBase.GetBodySigningToken(requestContext)
   End Function
End Class
