Imports System.Web
Imports System.Web.Services
Imports Microsoft.Web.Services2
Imports Microsoft.Web.Services2.Security
Imports Microsoft.Web.Services2.Security.Tokens
Imports System.Threading.Thread
Imports TORMEVEL.WebService
Imports TORMEVEL.MessagingTranscoder

<WebService(Namespace:="http://localhost/TORMEVEL/FileUpload")> _
Public Class FileUpload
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

   ''' <summary>
   ''' The 'main' module of the class. All data is sent here and filechunks assembled.
   ''' </summary>
   ''' <param name="arrBytes">a vector of bytes holding the file chunk</param>
   ''' <param name="strProfileID">A number ID for the current session</param>
   ''' <param name="strFieldID">This is as a workaround for fields inside grids with
   ''' multiple files. It is attachmentfielddefid</param>
   ''' <param name="dtFileCreated">A date containing the date and time this file was created</param>
   ''' <param name="strOriginalPath">The value of the path on the client computer where this file could
   ''' be found.</param>
   ''' <returns>OK or error message</returns>
   ''' <remarks>A new Thread is fired to handle each fileupload (to handle cases where multiple 
   ''' attachments are being uploaded at the same time. This was a problem before.
   ''' The first firing in creates a file on the server. All the rest just append to it.</remarks>
    <WebMethod()> Public Function SendFile( _
          ByVal strName As String, _
          ByVal strType As String, _
          ByVal intSize As Integer, _
          ByVal arrBytes() As Byte, _
          ByVal strProfileID As String, _
          ByVal strFieldID As String, _
          ByVal dtFileCreated As Date, _
          ByVal strOriginalPath As String _
                          ) As Boolean
        If Not validateRequest() Then Return False
        ' The session's temporary file for the field, where the record mask takes it from.
        Dim objFileInfo As New clsFileInfo("", strType, intSize, 0, strFieldID, dtFileCreated, strOriginalPath, strName)
        objFileInfo.FileAndPath = clsFileInfo.SaveTempFileForProfile(objFileInfo, arrBytes, strProfileID, "0", strFieldID)
        clsFileInfo.AddFileInfoCollectionToApplication(Application, strProfileID, strFieldID, objFileInfo)
        Return True
    End Function


    ''' <summary>
    ''' Method used to append the new bytes to an existing file.
    ''' If the file does not exist, then it will report false
    ''' </summary>
    ''' <param name="arrBytes">File bytes to be appended.</param>
    ''' <param name="strProfileID">The id to uniquely identify the temp file being worked with.</param>
    ''' <param name="strFieldID">As above.</param>
    ''' <returns>True if successful.</returns>
    <WebMethod()> Public Function AppendToFile(ByVal arrBytes() As Byte, ByVal strProfileID As String, ByVal strFieldID As String) As Boolean
        If Not validateRequest() Then Return False
        Dim objFileInfo As clsFileInfo = clsFileInfo.GetFileInfo(Application, strProfileID, strFieldID)
        If objFileInfo Is Nothing Then Return False
        clsFileInfo.AppendToTempFileForProfile(objFileInfo, arrBytes)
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
