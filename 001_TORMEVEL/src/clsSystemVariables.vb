Option Strict Off
Option Explicit On

''' <summary>
''' The system variables, by ID in the SystemVariable table.
''' </summary>
Public Enum SystemConstants
	SYSTEM_VARIABLE_DEFAULT = 1
End Enum

''' <summary>
''' One system variable: its name and value.
''' </summary>
Public Class clsSystemVariable
	Inherits clsDBObjBase

	Private m_objValue As Object

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
		m_objValue = objDR("Value")
	End Sub

	Public ReadOnly Property Value() As Object
		Get
			Return m_objValue
		End Get
	End Property

	Friend Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsSystemVariable(objDR, objDatabase)
	End Function

End Class

' **************************************************************************
'	clsSystemVariables : reads the system variables from the application
'	database, keeping each one in application state once read.
' **************************************************************************
Public Class clsSystemVariables

	Public Const cTABLE_NAME As String = "SystemVariable"
	Private ReadOnly m_objApplication As System.Web.HttpApplicationState

	Public Sub New(ByVal Application As System.Web.HttpApplicationState)
		m_objApplication = Application
	End Sub

	''' <summary>The variable with the constant's ID; Nothing when the database has none.</summary>
	Public Function GetConstant(ByVal eConstant As SystemConstants) As clsSystemVariable
		Dim strKey As String = cTABLE_NAME & "." & CInt(eConstant).ToString
		Dim objVariable As clsSystemVariable = CType(m_objApplication(strKey), clsSystemVariable)
		If objVariable Is Nothing Then
			objVariable = CType(clsDBObjBase.GetItem(CInt(eConstant), cTABLE_NAME, AddressOf clsSystemVariable.c_objCreator, gobjDatabase), clsSystemVariable)
			m_objApplication(strKey) = objVariable
		End If
		Return objVariable
	End Function

End Class
