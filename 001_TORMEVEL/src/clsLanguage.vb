Option Strict Off
Option Explicit On

Public Class clsLanguage
	Inherits clsDBObjBase

	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrLanguageTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)

		m_strTableName = cnstrLanguageTableName

		'***************** Add special items here *********************

	End Sub


	''' <summary>
	''' Loads one language row by ID through the base loader, built with c_objCreator and cast to
	''' clsLanguage.
	''' </summary>
	Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsLanguage

		Return DirectCast(clsDBObjBase.GetItem(intID, cnstrLanguageTableName, _
		AddressOf c_objCreator, objDatabase), clsLanguage)

	End Function


End Class
