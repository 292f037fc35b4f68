' Maps a row of the language table to an object. The shared GetItem gives clsDBObjBase.GetItem the
' ID, the table name and the private c_objCreator factory. The base calls that factory with the
' fetched DataRow, and the row constructor then copies ShortName.
Option Strict Off
Option Explicit On

Public Class clsLanguage
	Inherits clsDBObjBase

	Private m_strShortName As String

	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrLanguageTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)

		' The table name is set again after the base row constructor runs. The parameterless
		' constructor sets it too, but leaves ShortName as Nothing.
		m_strTableName = cnstrLanguageTableName

		'***************** Add special items here *********************
		m_strShortName = GetString(objDR("ShortName"))

	End Sub


	''' <summary>The language's short name, such as "EN", which is also its help folder.</summary>
	Public ReadOnly Property ShortName() As String
		Get
			Return m_strShortName
		End Get
	End Property

	Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsLanguage

		Return DirectCast(clsDBObjBase.GetItem(intID, cnstrLanguageTableName, _
		AddressOf c_objCreator, objDatabase), clsLanguage)

	End Function


	''' <summary>
	''' The base class calls this to build a clsLanguage from a row without knowing the subclass.
	''' </summary>
	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsLanguage(objDR, objDatabase)
	End Function

End Class
