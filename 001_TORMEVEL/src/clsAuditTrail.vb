#Region "Imports"

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Web

#End Region

''' <summary>
''' Logs users usage within TORMEVEL
''' </summary>
''' <remarks></remarks>
Public Class clsAuditTrail

#Region "Enumerations"
  ''' <summary>
  ''' List of TORMEVEL audit events that can occur.
  ''' </summary>
  ''' <remarks></remarks>
  Public Enum enumAuditType
    ''' <summary>
    ''' These values are only compared here. The stored row gets the Operation text 'LOGON',
    ''' 'LOGOFF' or 'UNSUCCESSFULLOGIN', or method and table IDs for TABLEMETHOD.
    ''' </summary>
    TABLEMETHOD = 1
    LOGIN = 2
    LOGOFF = 3
    UNSUCCESSFULLOGIN = 4
  End Enum
#End Region

#Region "Methods"
  ''' <summary>
  ''' Method that writes a new tracking record to the audit tracking table.
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub CreateAuditTrailRecord(ByVal objProfile As clsProfile, _
                                           ByVal strUserName As String, Optional ByVal strCreatedByApplication As String = "")

    ' This overload always logs a LOGIN with the given user name and no transaction.
    ' Database must be a clsDatabaseSQL, or DirectCast throws InvalidCastException.
    CreateAuditTrailRecord(DirectCast(objProfile.Database, clsDatabaseSQL), objProfile, strUserName, Nothing, Nothing, 0, 0, "", enumAuditType.LOGIN, Nothing, strCreatedByApplication)

  End Sub


  ''' <summary>
  ''' Method that writes a new tracking record to the audit tracking table.
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub CreateAuditTrailRecord(ByVal objProfile As clsProfile, ByVal eAuditType As enumAuditType, Optional ByVal strCreatedByApplication As String = "")

    ' The user name is left empty. TABLEMETHOD must not be passed here, because that type reads
    ' the table and method, which are Nothing.
    CreateAuditTrailRecord(DirectCast(objProfile.Database, clsDatabaseSQL), objProfile, "", Nothing, Nothing, 0, 0, "", eAuditType, Nothing, strCreatedByApplication)

  End Sub

  ''' <summary>
  ''' Method that writes a new tracking record to the audit tracking table.
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub CreateAuditTrailRecord(ByVal objProfile As clsProfile, ByVal objTable As clsTable, ByVal objMethod As clsMethod, Optional ByVal strCreatedByApplication As String = "")

    CreateAuditTrailRecord(DirectCast(objProfile.Database, clsDatabaseSQL), objProfile, "", objMethod, objTable, 0, 0, "", enumAuditType.TABLEMETHOD, Nothing, strCreatedByApplication)

  End Sub

  ''' <summary>
  ''' Method that writes a new tracking record to the audit tracking table.
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub CreateAuditTrailRecord(ByVal objProfile As clsProfile, ByVal objTable As clsTable, ByVal objMethod As clsMethod, ByVal intErrorMessageID As Integer, ByVal intID As Integer, ByVal strExternalID As String, ByVal objTransaction As clsTransaction, Optional ByVal strCreatedByApplication As String = "")

    ' The transaction is passed through, so both inserts run inside it.
    CreateAuditTrailRecord(DirectCast(objProfile.Database, clsDatabaseSQL), objProfile, "", objMethod, objTable, intErrorMessageID, intID, strExternalID, enumAuditType.TABLEMETHOD, objTransaction, strCreatedByApplication)

  End Sub

  ''' <summary>
  ''' Method that writes a new tracking record to the audit tracking table.
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub CreateAuditTrailRecord(ByVal objProfile As clsProfile, ByVal objTable As clsTable, ByVal objMethod As clsMethod, ByVal intErrorMessageID As Integer, ByVal intID As Integer, ByVal strExternalID As String, Optional ByVal strCreatedByApplication As String = "")

    CreateAuditTrailRecord(DirectCast(objProfile.Database, clsDatabaseSQL), objProfile, "", objMethod, objTable, intErrorMessageID, intID, strExternalID, enumAuditType.TABLEMETHOD, Nothing, strCreatedByApplication)

  End Sub

  ''' <summary>
  ''' Method that writes a new tracking record to the audit tracking table.
  ''' </summary>
  ''' <remarks></remarks>
Private Shared Sub CreateAuditTrailRecord(ByVal objDatabase As clsDatabaseBase, _
                                            ByVal objProfile As clsProfile, _
                                            ByVal strUserName As String, _
                                            ByVal objMethod As clsMethod, _
                                            ByVal objTable As clsTable, _
                                            ByVal intErrorMessageID As Integer, _
                                            ByVal intID As Integer, _
                                            ByVal strExternalID As String, _
                                            ByVal eAuditType As enumAuditType, _
                                            ByVal objTransaction As clsTransaction, Optional ByVal strCreatedByApplication As String = "")

    Dim strDatabaseName As String
    Dim strServerName As String
	Dim strSQL As String
	Dim strValues As String
    Dim strFirstName As String
    Dim strLastName As String
    Dim intTableID As Integer
    Dim intMethodID As Integer

	objDatabase.GetDatabaseInfo(strServerName, strDatabaseName)

	' The SystemInformation row is inserted first. The value GetIDFromDatabase then
	' returns for that table becomes the AuditTrail ID, so both steps must use the same
	' transaction.
	strSQL = "INSERT INTO SystemInformation (DatabaseName, ServerName, DBName, Template, Version, VersionType) " & _
							"VALUES ('" & SqlString(objProfile.FullServerName) & "'," & _
													" '" & SqlString(objProfile.ServerName) & "'," & _
													" '" & SqlString(strDatabaseName) & "'," & _
													" '" & SqlString(objDatabase.GetDatabaseVersion(objTransaction).ToString) & "'," & _
													" '" & SqlString(objProfile.Version) & "'," & _
													" '" & objProfile.VersionType.ToString & "')"

	objDatabase.ExecuteSQL(strSQL, objTransaction)

	strValues = "'" & GetIDFromDatabase(objDatabase, "SystemInformation", objTransaction).ToString & "',"
	strValues = strValues & "'" & SqlString(strUserName) & "',"
	' Local date and time are written zero-padded, with the date as yyyy-MM-dd and the
	' 24-hour time only to the minute.
	strValues = strValues & "'" & Date.Now.ToString("yyyy-MM-dd") & "',"
	strValues = strValues & "'" & Date.Now.ToString("HH:mm") & "',"
	strValues = strValues & "'" & SqlString(strExternalID) & "',"
	strValues = strValues & "'" & SqlString(strDatabaseName) & "',"
    strValues = strValues & "'" & SqlString(objProfile.UIVersion.ToString) & "',"

    ' Add the application name.
    If strCreatedByApplication = "" Then
      strValues = strValues & "'" & SqlString(objProfile.CurrentApplicationName) & "',"
    Else
      strValues = strValues & "'" & SqlString(strCreatedByApplication) & "',"
    End If


    ' Calculate the user's full name to be stored within audit trail records.
    strFirstName = CType(objProfile.UserInfo.Item("FirstName"), String)
    ' The full name is stored as "Last, First", or as just the last name when the first name is
    ' Nothing or blank.
    strLastName = CType(objProfile.UserInfo.Item("LastName"), String)
    strValues = strValues & "'" & SqlString(strLastName)
    If Not strFirstName Is Nothing AndAlso strFirstName.Trim.Length > 0 Then
      strValues = strValues & ", " & SqlString(strFirstName)
    End If
    strValues = strValues & "'"

    ' The nine values above are shared by every branch. Each branch adds its own tail, and its
    ' column list must stay in the same order.
    If eAuditType = enumAuditType.TABLEMETHOD Then

      ' objTable and objMethod must be set for TABLEMETHOD, since both are dereferenced here.
      strSQL = "SELECT * FROM [Table] WHERE UniqueIdentifier = '" & SqlString(objTable.UniqueIdentifier) & "'"
      intTableID = objDatabase.ExecuteScalar(strSQL, objTransaction)

      strSQL = "SELECT * FROM [Method] WHERE UniqueIdentifier = '" & SqlString(objMethod.UniqueIdentifier) & "'"
      intMethodID = objDatabase.ExecuteScalar(strSQL, objTransaction)


      ' MethodID is appended before TableID to match the column order below.
      strValues = strValues & ",'" & intMethodID.ToString & "'"
      strValues = strValues & ",'" & intTableID.ToString & "'"
      strSQL = "INSERT INTO AuditTrail (ID,UserName,Date,Time,ExternalID,DatabaseName," & _
                                        "ApplicationVersion,CreatedByApplication,UserFullName,MethodID,TableID) VALUES (" & strValues & ")"
    ElseIf eAuditType = enumAuditType.LOGIN Then
      ' A LOGIN is recorded with the Operation text 'LOGON'.
      strSQL = "INSERT INTO AuditTrail (ID,UserName,Date,Time,ExternalID,DatabaseName," & _
                                          "ApplicationVersion,CreatedByApplication,UserFullName,Operation) VALUES (" & strValues & ",'LOGON')"
    ElseIf eAuditType = enumAuditType.LOGOFF Then
      strSQL = "INSERT INTO AuditTrail (ID,UserName,Date,Time,ExternalID,DatabaseName," & _
                                          "ApplicationVersion,CreatedByApplication,UserFullName,Operation) VALUES (" & strValues & ",'LOGOFF')"
    ElseIf eAuditType = enumAuditType.UNSUCCESSFULLOGIN Then
      strSQL = "INSERT INTO AuditTrail (ID,UserName,Date,Time,ExternalID,DatabaseName," & _
                                          "ApplicationVersion,CreatedByApplication,UserFullName,Operation) VALUES (" & strValues & ",'UNSUCCESSFULLOGIN')"
    End If

    ' This insert runs on the same transaction as the SystemInformation insert.
    objDatabase.ExecuteSQL(strSQL, objTransaction)

End Sub

  ''' <summary>
  ''' The ID of the row just inserted into strTable: its highest ID, read inside the same
  ''' transaction as the insert.
  ''' </summary>
  Private Shared Function GetIDFromDatabase(ByVal objDatabase As clsDatabaseBase, ByVal strTable As String, ByVal objTransaction As clsTransaction) As Integer
    Return objDatabase.ExecuteScalar("SELECT MAX(ID) FROM " & objDatabase.SQLWord(strTable), objTransaction)
  End Function

#End Region

End Class
