Option Strict Off
Option Explicit On

' **************************************************************************
'	clsK1Configuration : the configuration row of this installation.
' **************************************************************************
Public Class clsK1Configuration
	Inherits clsDBObjBase

	Private m_blnAuditLogins As Boolean
	Private m_blnAuditLogoffs As Boolean
	Private m_strAdminEmail As String
	Private m_intSessionTimeout As Integer

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
		m_blnAuditLogins = blnConvToBoo(objDR(objDatabase.SystemField.cAUDITLOGINS))
		m_blnAuditLogoffs = blnConvToBoo(objDR(objDatabase.SystemField.cAUDITLOGOFFS))
		m_strAdminEmail = strConvToStr(objDR(objDatabase.SystemField.cADMINEMAIL))
		m_intSessionTimeout = intConvToInt(objDR(objDatabase.SystemField.cSESSIONTIMEOUT))
	End Sub

	''' <summary>Whether log ons are written to the audit trail.</summary>
	Public ReadOnly Property AuditLogins() As Boolean
		Get
			Return m_blnAuditLogins
		End Get
	End Property

	Public ReadOnly Property AuditLogoffs() As Boolean
		Get
			Return m_blnAuditLogoffs
		End Get
	End Property

	''' <summary>The address of the installation's administrator.</summary>
	Public ReadOnly Property AdminEmail() As String
		Get
			Return m_strAdminEmail
		End Get
	End Property

	''' <summary>The minutes a session lasts without activity.</summary>
	Public ReadOnly Property SessionTimeout() As Integer
		Get
			Return m_intSessionTimeout
		End Get
	End Property

	''' <summary>The installation's configuration, through the default configuration procedure.</summary>
	Public Shared Function GetDefault(ByVal objDatabase As clsDatabaseBase) As clsK1Configuration
		Dim objDR As DataRow = ObjectDBCommands.FirstRow(objDatabase.GetDataTable(objDatabase.SystemStoredProcedure.cK1CONFIG_GETDEFAULT))
		If objDR Is Nothing Then Return Nothing
		Return New clsK1Configuration(objDR, objDatabase)
	End Function

End Class
