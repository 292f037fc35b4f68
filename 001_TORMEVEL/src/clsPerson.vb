' Represents a person row that adds nothing beyond the base class. GetItem loads one person by ID
' through clsDBObjBase.GetItem and the c_objCreator factory. clsProfile uses it to load the
' profile's person.
Option Strict Off
Option Explicit On

Public Class clsPerson
	Inherits clsDBObjBase

	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrPersonTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)

		m_strTableName = cnstrPersonTableName

		'***************** Add special items here *********************

	End Sub


	Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsPerson

		Return DirectCast(clsDBObjBase.GetItem(intID, cnstrPersonTableName, _
		AddressOf c_objCreator, objDatabase), clsPerson)

	End Function


	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsPerson(objDR, objDatabase)
	End Function

End Class
