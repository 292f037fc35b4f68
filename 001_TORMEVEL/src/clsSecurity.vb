Option Strict Off
Option Explicit On

Imports K1Controls.Setting
Imports System.Web.Mail

''' <summary>
''' Represents a row of the security table with no columns beyond the base class. GetItem fetches
''' one by ID through clsDBObjBase.GetItem, passing c_objCreator so the base can build a clsSecurity
''' from the DataRow. It then casts the result back.
''' </summary>
Public Class clsSecurity
	Inherits clsDBObjBase

	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrSecurityTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)

		m_strTableName = cnstrSecurityTableName

		'***************** Add special items here *********************

	End Sub


	Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsSecurity

		' DirectCast assumes the base returns an object built by c_objCreator; a Nothing result
		' passes through unchanged.
		Return DirectCast(clsDBObjBase.GetItem(intID, cnstrSecurityTableName, _
		AddressOf c_objCreator, objDatabase), clsSecurity)

	End Function


	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsSecurity(objDR, objDatabase)
	End Function

End Class
