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

   End Function

   ''' <summary>The 2nd method to call. Provides total file size for client use.</summary>
   ''' <param name="strTempfile">The file to get size of</param>
   ''' <returns>An integer indicating the file's size in bytes</returns>
   <WebMethod()> Public Function GetFileSize(ByVal strTempfile As String) As Integer

   End Function

   ''' <summary>The 3rd method to call. Deletes a file.</summary>
   ''' <param name="strTempFile">The file in question</param>
   ''' <remarks>Called if client is trying to delete a file.</remarks>
    <WebMethod()> Public Function DeleteTempFile(ByVal strTempFile As String, _
                                    ByVal strSessionID As String) As Boolean
    End Function
   Private Function DeleteFile(ByVal strTempFile As String, ByVal strSessionID As String) As Object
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
    End Function


   Private Function validateRequest() As Boolean
   End Function
   Private Function GetTokenUserName() As String
   End Function
   Private Function IsMessageSigned(ByVal context As SoapContext) As Boolean
   End Function
   Private Function GetBodySigningToken(ByVal requestContext As SoapContext) As UsernameToken

   End Function
End Class
