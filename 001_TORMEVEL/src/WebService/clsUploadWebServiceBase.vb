Option Strict Off
Option Explicit On


Namespace WebService

    ' **************************************************************************
    '	clsUploadWebServiceBase : web services that take a file in chunks. The
    '	first chunk starts a temporary file for the user's session, later ones
    '	are appended, and the finished file is saved into a document record.
    ' **************************************************************************
    Public Class clsUploadWebServiceBase
        Inherits clsWebServiceBase

        ''' <summary>The field ID the upload of one profile is filed under in its session's file list.</summary>
        Private Shared Function UploadFieldID(ByVal intProfileID As Integer) As String
            Return "upload" & intProfileID.ToString
        End Function

        ''' <summary>Starts an upload: the first chunk becomes the session's temporary file.</summary>
        <WebMethod(EnableSession:=True)> _
        Public Overridable Function SEND_FILE(ByVal strName As String, ByVal strType As String, ByVal intSize As Long, ByVal arrBytes() As Byte, ByVal intProfileID As Integer, _
         ByVal dtFileCreated As Date, ByVal strOriginalPath As String, ByVal strApplicationVar As String) As Boolean
            Dim strFieldID As String = UploadFieldID(intProfileID)
            Dim objFileInfo As New clsFileInfo("", strType, CInt(intSize), 0, strFieldID, dtFileCreated, strOriginalPath, strName)
            objFileInfo.FileAndPath = clsFileInfo.SaveTempFileForProfile(objFileInfo, arrBytes, strApplicationVar, "0", strFieldID)
            clsFileInfo.AddFileInfoCollectionToApplication(Application, strApplicationVar, strFieldID, objFileInfo)
            Return True
        End Function

        ''' <summary>Appends a chunk to the upload SEND_FILE started; False when there is none.</summary>
        <WebMethod(EnableSession:=True)> _
        Public Overridable Function APPEND_TO_FILE(ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal strApplicationVar As String) As Boolean
            Dim objFileInfo As clsFileInfo = clsFileInfo.GetFileInfo(Application, strApplicationVar, UploadFieldID(intProfileID))
            If objFileInfo Is Nothing Then Return False
            clsFileInfo.AppendToTempFileForProfile(objFileInfo, arrBytes)
            Return True
        End Function

        ''' <summary>
        ''' Saves the finished upload of a profile into the document record intEDOCID and returns
        ''' its ID; 0 with strErrMsg set when there is no upload or the save fails.
        ''' </summary>
        <WebMethod(EnableSession:=True)> _
        Public Overridable Function SAVE_UPLOADED_FILE(ByVal intEDOCID As Integer, ByRef strExternalID As String, ByVal intTypeID As Integer, ByVal intMDP As Integer, _
         ByRef strCloneExternalID As String, ByVal intSecurityID As Integer, ByVal intUserProfileID As Integer, ByVal blnIgnoreAutoNumberFormat As Boolean, _
         ByVal strSessionVar As String, ByRef strErrMsg As String, ByVal strCreatedByApplication As String) As Integer
            Dim objFileInfo As clsFileInfo = clsFileInfo.GetFileInfo(Application, strSessionVar, UploadFieldID(intUserProfileID))
            If objFileInfo Is Nothing Then
                strErrMsg = "No file has been uploaded."
                Return 0
            End If
            Try
                Dim objDatabase As clsDatabaseBase = Me.GetDatabaseObject()
                objDatabase.WriteBLOB(Nothing, objDatabase.SystemTable.cEDOC, objDatabase.SystemField.cIMAGE, SqlDbType.Image, 0, intEDOCID, objFileInfo.FileAndPath)
                Return intEDOCID
            Catch ex As Exception
                strErrMsg = ex.Message
                Return 0
            End Try
        End Function

    End Class

End Namespace
