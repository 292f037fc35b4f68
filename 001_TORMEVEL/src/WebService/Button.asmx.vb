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
			' A new dictionary holding only the Button client is built on each call.
			Dim colClients As New clsClientDictionary
			colClients.Add(WebServiceClients.cBUTTON)
			Return colClients
		End Function

		Protected Overrides Sub InitialiseMembers()
			' The add-in's calls share the application's database, loaded once.
			LoadApplicationObj()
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
			' Every argument is passed unchanged to the base upload, so this service exposes it as
			' a session-enabled web method.
			Return MyBase.SEND_FILE(strName, strType, intSize, arrBytes, intProfileID, dtFileCreated, strOriginalPath, strApplicationVar)
		End Function

		<WebMethod(enableSession:=True)> _
		Public Overloads Overrides Function APPEND_TO_FILE(ByVal arrBytes() As Byte, ByVal intProfileID As Integer, ByVal strApplicationVar As String) As Boolean
			' The next chunk of the upload is handed on to the base unchanged, with the same
			' profile and application variable as the call that started it.
			Return MyBase.APPEND_TO_FILE(arrBytes, intProfileID, strApplicationVar)
		End Function

		''' <summary>
		''' Failure is reported by returning 0 with strErrMsg filled, not by a fault. The steps run
		''' in order: new-document checks or a check-out test, then the base save, then the check-in
		''' update and the audit.
		''' </summary>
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
			' An unvalidated caller gets a SOAP client fault rather than a 0 result.
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
			Dim objProfile As clsProfile = GetUserProfile_byID(intUserProfileID)
			Dim objTable As clsTable = GetTable_byName(objDatabase.SystemTable.cEDOC)
			' Any ID of 0 or below means a new document, so -1 and 0 both add.
			Dim blnNew As Boolean = intEDOCID <= 0
			If blnNew Then
				' A new document: its metadata from the record to clone, its external ID from the
				' format unless told otherwise, numbered only once the save can go ahead.
				If strCloneExternalID <> "" Then
					' A clone that cannot be found stops the save before anything is written, with
					' the same message that VALIDATE_CLONE_EXTERNALID gives.
					Dim dtClone As DataTable = GetCloneMetadataProfile(intMDP, strCloneExternalID, objProfile)
					If dtClone Is Nothing Then
						strErrMsg = "There is no record " & strCloneExternalID & " to clone."
						Return 0
					End If
					' The clone's row overrides the caller's profile. For example, intMDP 5 with a
					' clone row whose ID is 12 saves 12, and a SecurityID of 0 takes the clone's
					' security ID.
					intMDP = CInt(dtClone.Rows(0)("ID"))
					If intSecurityID <= 0 Then intSecurityID = intConvToInt(dtClone.Rows(0)("SecurityID"))
				End If
				' When blnIgnoreAutoNumberFormat is set, the external ID goes to the base as
				' given, even if it is empty.
				If Not blnIgnoreAutoNumberFormat Then
					If strExternalID = "" Then
						' An empty ID is generated only when upload info exists for this session
						' variable and upload field; otherwise it stays empty. NewExternalID also
						' returns empty when the field has no format.
						If clsFileInfo.GetFileInfo(Application, strSessionVar, UploadFieldID(intUserProfileID)) IsNot Nothing Then strExternalID = NewExternalID(ExternalIDField())
					ElseIf Not VALIDATE_EDOC_EXTERNALID(intTypeID, strExternalID, intUserProfileID, strErrMsg) Then
						' A supplied ID that fails the format check stops the save; the format's
						' error text is already in strErrMsg.
						Return 0
					End If
				End If
			Else
				' A new version: only while no one else has the document checked out.
				If IS_CHECKED_OUT(intEDOCID, intUserProfileID, strErrMsg) Then Return 0
			End If
			' The ByRef arguments are passed through, so any values the base puts in them reach
			' the caller. The base returns the saved document's ID, and 0 on failure.
			intEDOCID = MyBase.SAVE_UPLOADED_FILE(intEDOCID, strExternalID, intTypeID, intMDP, strCloneExternalID, intSecurityID, intUserProfileID, blnIgnoreAutoNumberFormat, _
			 strSessionVar, strErrMsg, strCreatedByApplication)
			' On failure the check-in update and the audit are skipped.
			If intEDOCID = 0 Then Return 0
			' Filed under its metadata profile and checked in by the saving profile's person.
			objDatabase.ExecuteByValues("UPDATE " & objDatabase.SQLWord(objTable.Name) & " SET " & objDatabase.SQLWord(objDatabase.SystemField.cMETADATAPROFILEID) & " = COALESCE(" & _
			 objDatabase.ParameterName("p0") & ", " & objDatabase.SQLWord(objDatabase.SystemField.cMETADATAPROFILEID) & "), " & objDatabase.SQLWord(objDatabase.SystemField.cCHECKEDOUT) & _
			 " = 0, " & objDatabase.SQLWord(objDatabase.SystemField.cCHECKEDINPERSONID) & " = " & objDatabase.ParameterName("p1") & " WHERE ID = " & objDatabase.ParameterName("p2"), _
			 New Object() {If(intMDP > 0, CType(intMDP, Object), Nothing), PersonID(objProfile), intEDOCID}, Nothing)
			' The update above runs for adds and versions alike. COALESCE keeps the stored profile
			' when intMDP is 0 or below, because the parameter is then Nothing. The check-in
			' person is 0 when the profile has no person.
			Dim eMethod As clsDBConstants.Methods = If(blnNew, clsDBConstants.Methods.cADD, clsDBConstants.Methods.cMODIFY)
			' The external ID for the audit is read back from the saved row, not taken from
			' strExternalID.
			If IsAudited(objTable, eMethod) Then CreateAuditTrailRecord(objTable, objProfile, eMethod, intEDOCID, GET_EDOC_EXTERNALID(intEDOCID), Nothing, strCreatedByApplication)
			Return intEDOCID
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function DOES_EDOC_EXIST( _
		ByVal strFileName As String, _
		ByVal intProfileID As Integer, _
		ByRef strCheckedOutMsg As String) As DataSet
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' The documents of that file name the profile may see; the message when one is checked out.
			Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
			Dim objProfile As clsProfile = GetUserProfile_byID(intProfileID)
			' Every document carrying this exact file name is fetched first; the filtering by
			' access is done in memory afterwards.
			Dim dtDocuments As DataTable = objDatabase.GetDataTableByValues("SELECT ID, ExternalID, FileName, SecurityID, TypeID, " & objDatabase.SQLWord(objDatabase.SystemField.cMETADATAPROFILEID) & _
			 ", " & objDatabase.SQLWord(objDatabase.SystemField.cCHECKEDOUT) & ", " & objDatabase.SQLWord(objDatabase.SystemField.cLASTCHECKOUTPERSONID) & ", " & _
			 objDatabase.SQLWord(objDatabase.SystemField.cLASTCHECKOUTTIME) & " FROM " & objDatabase.SQLWord(objDatabase.SystemTable.cEDOC) & " WHERE FileName = " & objDatabase.ParameterName("p0"), _
			 New Object() {strFileName})
			' Select() returns an array of the rows, so removing rows from the table inside the
			' loop does not disturb the enumeration.
			For Each objRow As DataRow In dtDocuments.Select()
				' A SecurityID of 0 or below puts no restriction on the row; a row with a security
				' ID the profile lacks is dropped.
				If intConvToInt(objRow("SecurityID")) > 0 AndAlso Not objProfile.HasAccess(CInt(objRow("SecurityID"))) Then
					dtDocuments.Rows.Remove(objRow)
				ElseIf strCheckedOutMsg = "" Then
					strCheckedOutMsg = CheckedOutMessage(objRow, objProfile)
				End If
			Next
			' The table is named after the document system table, so the client can find it in the
			' DataSet by that name.
			dtDocuments.TableName = objDatabase.SystemTable.cEDOC
			Dim objDS As New DataSet
			objDS.Tables.Add(dtDocuments)
			Return objDS
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function CHECKOUT( _
		ByVal intEDOCID As Integer, _
		ByVal intProfileID As Integer) As String
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' Empty when the profile's person now holds the document; else who holds it.
			Dim strMessage As String = ""
			' An unknown document ID counts as not checked out, so the update below matches no row
			' and the call still returns empty.
			If IS_CHECKED_OUT(intEDOCID, intProfileID, strMessage) Then Return strMessage
			Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
			' Checking out again by the same person just sets the flag again and moves the
			' checkout time to now.
			objDatabase.ExecuteByValues("UPDATE " & objDatabase.SQLWord(objDatabase.SystemTable.cEDOC) & " SET " & objDatabase.SQLWord(objDatabase.SystemField.cCHECKEDOUT) & " = 1, " & _
			 objDatabase.SQLWord(objDatabase.SystemField.cLASTCHECKOUTPERSONID) & " = " & objDatabase.ParameterName("p0") & ", " & objDatabase.SQLWord(objDatabase.SystemField.cLASTCHECKOUTTIME) & _
			 " = " & objDatabase.ParameterName("p1") & " WHERE ID = " & objDatabase.ParameterName("p2"), New Object() {PersonID(GetUserProfile_byID(intProfileID)), Now, intEDOCID}, Nothing)
			Return ""
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function IS_CHECKED_OUT( _
		ByVal intEDOCID As Integer, _
		ByVal intProfileID As Integer, _
		ByRef strCheckedOutMsg As String) As Boolean
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' Checked out by another person than the profile's.
			Dim objDR As DataRow = ObjectDBCommands.FirstRow(GetDatabaseObject().GetItem(GetDatabaseObject().SystemTable.cEDOC, intEDOCID))
			' When no row is found, False is returned and the message is left as the caller passed
			' it.
			If objDR Is Nothing Then Return False
			strCheckedOutMsg = CheckedOutMessage(objDR, GetUserProfile_byID(intProfileID))
			' The result is True exactly when the message is non-empty. A document checked out by
			' the profile's own person therefore returns False.
			Return strCheckedOutMsg <> ""
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function GET_EDOC_EXTERNALID( _
		ByVal intEDOCID As Integer) As String
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' A null external ID comes back as an empty string.
			Return CStr(IfNull(GetFieldValue(GetDatabaseObject().SystemTable.cEDOC, GetDatabaseObject().SystemField.cEXTERNALID, intEDOCID), ""))
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function VALIDATE_EDOC_EXTERNALID( _
		ByVal intTypeID As Integer, _
		ByVal strExternalID As String, _
		ByVal intUserProfileID As Integer, _
		ByRef strError As String) As Boolean
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' The value is checked against the auto-number format of the documents' external ID.
			Dim objField As clsField = ExternalIDField()
			' Without the field or its format, any value passes, the empty string included.
			If objField Is Nothing OrElse objField.AutoNumberFormat Is Nothing Then Return True
			' The value given is used both as the value and as the sequence mask to check.
			Dim objMask As New clsMaskObj With {.Field = objField, .Caption = objField.Name, .FormatCaption = objField.AutoNumberFormat.Format, .Value = strExternalID, .SequenceMask = strExternalID}
			objField.AutoNumberFormat.Validate(Application, objMask, Nothing, Nothing)
			' Only an error object of type clsValueAutoNumberError fails the check; Nothing or any
			' other type passes.
			If TypeOf objMask.ValueAutoNumberError Is clsValueAutoNumberError Then
				strError = CType(objMask.ValueAutoNumberError, clsValueAutoNumberError).ErrorText
				Return False
			End If
			Return True
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function VALIDATE_CLONE_EXTERNALID( _
		ByVal intMDPID As Integer, _
		ByVal strCloneExternalID As String, _
		ByVal intUserProfileID As Integer, _
		ByRef strError As String) As Boolean
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' This uses the same lookup and message as SAVE_UPLOADED_FILE, so a client can test a
			' clone source before saving.
			If GetCloneMetadataProfile(intMDPID, strCloneExternalID, GetUserProfile_byID(intUserProfileID)) IsNot Nothing Then Return True
			strError = "There is no record " & strCloneExternalID & " to clone."
			Return False
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function GET_MDPID( _
		ByVal intEDOCID As Integer, _
		ByVal intProfileID As Integer) As Integer
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			Dim objDatabase As clsDatabaseBase = GetDatabaseObject()
			' The document's metadata profile field is read and converted with intConvToInt.
			Return intConvToInt(GetFieldValue(objDatabase.SystemTable.cEDOC, objDatabase.SystemField.cMETADATAPROFILEID, intEDOCID))
		End Function

		<WebMethod(enableSession:=True)> _
		Public Function REGISTER_USER( _
			ByVal strAppVar As String, _
			ByVal strLicenseFile As String, _
			ByVal strCreatedBy As String, _
			ByRef strWarningMessage As String) As DataSet
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' The installation, then a seat of the add-in's licence, then the log on; the profile.
			Dim objProfile As clsProfile = GetUserProfile()
			' The installation, the licence and the log-on record are checked in this order. The
			' first that fails has already filled strWarningMessage and ends the call with
			' Nothing, so later steps never run.
			If Not CheckProperInstallation(objProfile, strAppVar, strLicenseFile, strWarningMessage) Then Return Nothing
			If Not CheckLicense(objProfile, strAppVar, strCreatedBy, strWarningMessage) Then Return Nothing
			If Not CreateLoginRecord(objProfile, strCreatedBy, strWarningMessage) Then Return Nothing
			Dim objDS As New DataSet
			' The result holds a single table: the profile's row from the user profile table.
			objDS.Tables.Add(GetDatabaseObject().GetItem(GetDatabaseObject().SystemTable.cUSERPROFILE, objProfile.ID))
			Return objDS
		End Function

		<WebMethod(enableSession:=True)> _
		Public Sub DELETE_LICENSE(ByVal intProfileID As [String], ByVal strAppVar As String, ByVal strCreatedBy As String)
			' The profile ID arrives as a String. CInt throws InvalidCastException on non-numeric
			' text.
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' The session's seat is freed; the log off is audited.
			ReleaseSeat(strAppVar, CInt(intProfileID), strCreatedBy)
		End Sub

		<WebMethod(enableSession:=True)> _
		Public Function REFRESH_LICENSE() As Integer
			If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
			' The session's seat of the add-in's licence acts again; Expired when it holds none.
			Return If(RefreshSeat(clsSystemLicenceInfo.cBUTTON), Capture.enumLicenseStatus.Current, Capture.enumLicenseStatus.Expired)
		End Function

		''' <summary>The documents' external ID field, as the record mask names it.</summary>
		Private Function ExternalIDField() As clsField
			' The field is found by the literal column name ExternalID, the same column that
			' DOES_EDOC_EXIST selects.
			Return GetTable_byName(GetDatabaseObject().SystemTable.cEDOC).Fields("ExternalID")
		End Function

		''' <summary>The next value of the field's auto-number format; empty when it has none.</summary>
		Private Function NewExternalID(ByVal objField As clsField) As String
			If objField Is Nothing OrElse objField.AutoNumberFormat Is Nothing Then Return ""
			Dim objFormat As clsAutoNumberFormat = objField.AutoNumberFormat
			' The mask starts from the format's own pattern. Generate then fills in Value against
			' the document table.
			Dim objMask As New clsMaskObj With {.Field = objField, .SequenceMask = objFormat.CreateMask()}
			objFormat.Generate(Application, objMask, GetTable_byName(GetDatabaseObject().SystemTable.cEDOC), Nothing, Nothing)
			Return objMask.Value
		End Function

		''' <summary>Who holds the document, when that is another person than the profile's; else empty.</summary>
		Private Function CheckedOutMessage(ByVal objRow As DataRow, ByVal objProfile As clsProfile) As String
			' A null CheckedOut counts as not checked out. A document held by the profile's own
			' person also gives an empty message.
			If Not CBool(IfNull(objRow("CheckedOut"), False)) OrElse intConvToInt(objRow("LastCheckOutPersonID")) = PersonID(objProfile) Then Return ""
			' A person ID that matches no person falls back to the words "another user".
			Dim objPerson As clsPerson = clsPerson.GetItem(intConvToInt(objRow("LastCheckOutPersonID")), GetDatabaseObject())
			' The "g" format gives the current culture's short date and short time.
			Return "The document is checked out by " & If(objPerson Is Nothing, "another user", objPerson.Name) & " since " & CDate(objRow("LastCheckOutTime")).ToString("g") & "."
		End Function

		Private Shared Function PersonID(ByVal objProfile As clsProfile) As Integer
			' A missing profile or person gives 0, and that 0 is what gets written as the checkout
			' or check-in person.
			Return If(objProfile Is Nothing OrElse objProfile.Person Is Nothing, 0, objProfile.Person.ID)
		End Function

	End Class
End Namespace
