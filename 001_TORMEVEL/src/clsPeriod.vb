Option Strict Off
Option Explicit On

Public Class clsPeriod
	Inherits clsDBObjBase

	Private m_strCode As String


	Public Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)

		' Setting the table name after the base constructor keeps this object tied to the period
		' table.
		m_strTableName = cnstrPeriodTableName

		'***************** Add special items here *********************
		m_strCode = CStr(objDR("Code"))

	End Sub

	Public ReadOnly Property Code() As String
		Get
			Return m_strCode
		End Get
	End Property


	''' <summary>
	''' Loads one period row by ID through the base loader.
	''' </summary>
	Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsPeriod

		' DirectCast assumes the base returns the object made by c_objCreator; a Nothing result
		' passes through as Nothing.
		Return DirectCast(clsDBObjBase.GetItem(intID, cnstrPeriodTableName, _
		AddressOf c_objCreator, objDatabase), clsPeriod)

	End Function


	''' <summary>
	''' Factory handed to the base loader so a fetched row becomes a clsPeriod.
	''' </summary>
	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsPeriod(objDR, objDatabase)
	End Function

End Class
