' Links a UI identifier to a translated string object loaded from a database row. LoadError finds
' the row for a UIID through a stored procedure and passes it to the private row constructor. That
' constructor also fetches the related clsString by its StringID, so each load makes a second
' lookup.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

''' -----------------------------------------------------------------------------
''' <summary>
''' 	An Error Message ties a UINAME with a text String.  The IDString precedes
'''		all translated text. 
''' </summary>
''' -----------------------------------------------------------------------------
Public Class clsErrorMessage
	Inherits clsDBObjBase

	Private m_intStringID As Integer
	Private m_objString As clsString
	Private m_intUIID As Integer

	Public Sub New()
		MyBase.New()
		m_eObjectType = clsDBConstants.clsObjectTypes.eErrorMessage
	End Sub

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
		m_eObjectType = clsDBConstants.clsObjectTypes.eErrorMessage

		' The string object is fetched during construction, so StringObj is ready without a later
		' lookup, and m_intStringID keeps the raw ID.
		m_intStringID = GetInt(objDR(m_objPDBConstants.StringID))
		m_objString = CType(ObjectDBCommands.GetItem(m_intStringID, GetType(clsString)), clsString)
		m_intUIID = GetInt(objDR(m_objPDBConstants.UIID))
	End Sub

	Public Property StringObj() As clsString
		Get
			Return m_objString
		End Get
		Set(ByVal Value As clsString)
			m_objString = Value
		End Set
	End Property

	Public ReadOnly Property UIID() As Integer
		Get
			Return m_intUIID
		End Get
	End Property

	Public Overloads Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsErrorMessage
		Return CType(GetObjectByID(New clsErrorMessage, intID, objDatabase), clsErrorMessage)
	End Function

	Public Overloads Shared Function LoadError(ByVal intUIID As Integer, ByVal objDatabase As clsDatabaseBase) As clsErrorMessage
		' Sends @UIID as input and registers @Result as an output parameter; LoadSProcCommand runs
		' the command, and its row feeds the row constructor.
		Dim objCommand As SqlCommand = New SqlCommand( _
		  "SP_LOADERRORMESSAGE", CType(objDatabase.CreateConnection(), SqlConnection))
		objCommand.CommandType = CommandType.StoredProcedure
		objCommand.Parameters.Add(New SqlParameter("@UIID", SqlDbType.Int)).Value = intUIID
		Dim objOutputVariable As New SqlParameter("@Result", SqlDbType.Int)
		objOutputVariable.Direction = ParameterDirection.Output
		objCommand.Parameters.Add(objOutputVariable)

		Dim objErrorMessage As clsErrorMessage = New clsErrorMessage(ObjectDBCommands.LoadSProcCommand(objCommand), objDatabase)

		Return objErrorMessage
	End Function

End Class
