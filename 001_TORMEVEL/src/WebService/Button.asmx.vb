Imports System.Web.Services

Namespace WebService
	''' <summary>
	''' This XML namespace identifies the service to generated clients. Keep it stable across
	''' deployments.
	''' </summary>
	<System.Web.Services.WebService([Namespace]:="http://tempuri.org/K1WS/Button")> _
	Public Class Button
		Inherits clsUploadWebServiceBase

#Region " Web Services Designer Generated Code "

		'This call is required by the Web Services Designer.
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
			'CODEGEN: This procedure is required by the Web Services Designer
			'Do not modify it using the code editor.
		End Sub

		'Required by the Web Services Designer
		Private components As System.ComponentModel.IContainer

		'Required by the Web Services Designer
		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		End Sub

#End Region

		''' BUTTON-SPECIFIC WEB SERVICE METHODS ''' 
		Protected Overrides Function GetValidClients() As clsClientDictionary
			Return Nothing
		End Function

		Protected Overrides Sub InitialiseMembers()
		End Sub

		''' UPLOAD-SPECIFIC WEB SERVICE METHODS ''' 
		<WebMethod(enableSession:=True)> _
		Public Overloads Overrides Function SEND_FILE( _
			ByVal strName As String, _
			ByVal strType As String, _
			ByVal intSize As Long, _
			ByVal arrBytes() As Byte, _
		ByVal intProfileID As Integer, _
		ByVal dtFileCreated As Date, _
		ByVal strOriginalPath As String, _
		ByVal strApplicationVar As String) As Boolean
			Return False
		End Function

		<WebMethod(enableSession:=True)> _
		Public Overloads Overrides Function APPEND_TO_FILE(ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal strApplicationVar As String) As Boolean
			Return False
		End Function

		<WebMethod(enableSession:=True)> _
		Public Overloads Overrides Function SAVE_UPLOADED_FILE( _
			ByVal intEDOCID As Integer, _
			ByRef strExternalID As String, _
			ByVal intTypeID As Integer, _
			ByVal intMDP As Integer, _
			ByRef strCloneExternalID As String, _
			ByVal intSecurityID As Integer, _
			ByVal intUserProfileID As Integer, _
			ByVal blnIgnoreAutoNumberFormat As Boolean, _
			ByVal strSessionVar As String, _
			ByRef strErrMsg As String, _
			ByVal strCreatedByApplication As String) As Integer
			Return 0
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function DOES_EDOC_EXIST( _
		ByVal strFileName As String, _
		ByVal intProfileID As Integer, _
		ByRef strCheckedOutMsg As String) As DataSet
			Return Nothing
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function CHECKOUT( _
		ByVal intEDOCID As Integer, _
		ByVal intProfileID As Integer) As String
			Return Nothing
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function IS_CHECKED_OUT( _
		ByVal intEDOCID As Integer, _
		ByVal intProfileID As Integer, _
		ByRef strCheckedOutMsg As String) As Boolean
			Return False
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function GET_EDOC_EXTERNALID( _
		ByVal intEDOCID As Integer) As String
			Return Nothing
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function VALIDATE_EDOC_EXTERNALID( _
		ByVal intTypeID As Integer, _
		ByVal strExternalID As String, _
		ByVal intUserProfileID As Integer, _
		ByRef strError As String) As Boolean
			Return False
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function VALIDATE_CLONE_EXTERNALID( _
		ByVal intMDPID As Integer, _
		ByVal strCloneExternalID As String, _
		ByVal intUserProfileID As Integer, _
		ByRef strError As String) As Boolean
			Return False
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function GET_MDPID( _
		ByVal intEDOCID As Integer, _
		ByVal intProfileID As Integer) As Integer
			Return 0
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function REGISTER_USER( _
			ByVal strAppVar As String, _
			ByVal strLicenseFile As String, _
			ByVal strCreatedBy As String, _
			ByRef strWarningMessage As String) As DataSet
			Return Nothing
		End Function

		<WebMethod(enableSession:=True)> _
		Public Sub DELETE_LICENSE(ByVal intProfileID As [String], ByVal strAppVar As String, ByVal strCreatedBy As String)
		End Sub

		<WebMethod(enableSession:=True)> _
		Public Function REFRESH_LICENSE() As Integer
			Return 0
		End Function

	End Class
End Namespace
