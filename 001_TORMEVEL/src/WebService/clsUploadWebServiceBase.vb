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
        Protected Shared Function UploadFieldID(ByVal intProfileID As Integer) As String
            Return "upload" & intProfileID.ToString
        End Function

        ''' <summary>Starts an upload: the first chunk becomes the session's temporary file.</summary>
        <WebMethod(EnableSession:=True)> _
        Public Overridable Function SEND_FILE(ByVal strName As String, ByVal strType As String, ByVal intSize As Long, ByVal arrBytes() As Byte, ByVal intProfileID As Integer, _
         ByVal dtFileCreated As Date, ByVal strOriginalPath As String, ByVal strApplicationVar As String) As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim strFieldID As String = UploadFieldID(intProfileID)
            Dim objFileInfo As New clsFileInfo("", strType, CInt(intSize), 0, strFieldID, dtFileCreated, strOriginalPath, strName)
            objFileInfo.FileAndPath = clsFileInfo.SaveTempFileForProfile(objFileInfo, arrBytes, strApplicationVar, "0", strFieldID)
            clsFileInfo.AddFileInfoCollectionToApplication(Application, strApplicationVar, strFieldID, objFileInfo)
            Return True
        End Function

        ''' <summary>Appends a chunk to the upload SEND_FILE started; False when there is none.</summary>
        <WebMethod(EnableSession:=True)> _
        Public Overridable Function APPEND_TO_FILE(ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal strApplicationVar As String) As Boolean
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objFileInfo As clsFileInfo = clsFileInfo.GetFileInfo(Application, strApplicationVar, UploadFieldID(intProfileID))
            If objFileInfo Is Nothing Then Return False
            clsFileInfo.AppendToTempFileForProfile(objFileInfo, arrBytes)
            Return True
        End Function

        ''' <summary>
        ''' Saves the finished upload of a profile into the document record intEDOCID (a new one,
        ''' with the external ID, type and security given, when intEDOCID is 0) and returns its ID;
        ''' 0 with strErrMsg set when there is no upload or the save fails.
        ''' </summary>
        <WebMethod(EnableSession:=True)> _
        Public Overridable Function SAVE_UPLOADED_FILE(ByVal intEDOCID As Integer, ByRef strExternalID As String, ByVal intTypeID As Integer, ByVal intMDP As Integer, _
         ByRef strCloneExternalID As String, ByVal intSecurityID As Integer, ByVal intUserProfileID As Integer, ByVal blnIgnoreAutoNumberFormat As Boolean, _
         ByVal strSessionVar As String, ByRef strErrMsg As String, ByVal strCreatedByApplication As String) As Integer
            If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
            Dim objFileInfo As clsFileInfo = clsFileInfo.GetFileInfo(Application, strSessionVar, UploadFieldID(intUserProfileID))
            If objFileInfo Is Nothing Then
                strErrMsg = "No file has been uploaded."
                Return 0
            End If
            Try
                Dim objDatabase As clsDatabaseBase = Me.GetDatabaseObject()
                If intEDOCID <= 0 Then
                    intEDOCID = CInt(objDatabase.GetDataTable(objDatabase.SystemStoredProcedure.cINSERT, objDatabase.ParameterCollection("TableName", objDatabase.SystemTable.cEDOC, _
                     "ID", 0, "ExternalID", If(strExternalID = "", Nothing, strExternalID), "SecurityID", If(intSecurityID > 0, CType(intSecurityID, Object), Nothing), _
                     "TypeID", If(intTypeID > 0, CType(intTypeID, Object), Nothing))).Rows(0)("ID"))
                End If
                objDatabase.WriteBLOB(Nothing, objDatabase.SystemTable.cEDOC, objDatabase.SystemField.cIMAGE, SqlDbType.Image, 0, intEDOCID, objFileInfo.FileAndPath)
                ' The document's file name, content type and size, from the upload.
                objDatabase.ExecuteByValues("UPDATE " & objDatabase.SQLWord(objDatabase.SystemTable.cEDOC) & " SET " & objDatabase.SQLWord(objDatabase.SystemField.cFILENAME) & " = " & _
                 objDatabase.ParameterName("p0") & ", ContentType = " & objDatabase.ParameterName("p1") & ", Size = " & objDatabase.ParameterName("p2") & ", FileExtension = " & _
                 objDatabase.ParameterName("p3") & " WHERE ID = " & objDatabase.ParameterName("p4"), New Object() {objFileInfo.OriginalFileName, objFileInfo.ContentType, _
                 CInt(New IO.FileInfo(objFileInfo.FileAndPath).Length), IO.Path.GetExtension(objFileInfo.OriginalFileName).TrimStart("."c), intEDOCID}, Nothing)
                Return intEDOCID
            Catch ex As Exception
                strErrMsg = ex.Message
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' The metadata profile with that external ID, of the type of the metadata profile
        ''' intMDPID, when the profile may see it (its ID and SecurityID); Nothing when there is none.
        ''' </summary>
        Protected Function GetCloneMetadataProfile(ByVal intMDPID As Integer, ByVal strCloneExternalID As String, ByVal objProfile As clsProfile) As DataTable
            Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
            Dim dtRows As DataTable = objDatabase.GetDataTableByValues("SELECT ID, SecurityID FROM " & objDatabase.SQLWord(cnstrMetadataProfileTableName) & " WHERE ExternalID = " & _
             objDatabase.ParameterName("p0") & " AND TypeID = " & objDatabase.ParameterName("p1"), New Object() {strCloneExternalID, GetTypeID(cnstrMetadataProfileTableName, intMDPID)})
            If dtRows.Rows.Count = 0 OrElse (intConvToInt(dtRows.Rows(0)("SecurityID")) > 0 AndAlso Not objProfile.HasAccess(CInt(dtRows.Rows(0)("SecurityID")))) Then Return Nothing
            Return dtRows
        End Function

    End Class

End Namespace
