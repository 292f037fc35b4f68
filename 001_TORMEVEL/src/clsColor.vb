Imports System.Data.SqlClient

''' -----------------------------------------------------------------------------
''' <summary>
''' 	A Color is a simple container which contains a name.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class clsColor
	Inherits clsDBObjBase


	Public Sub New()
		MyBase.New()
		m_eObjectType = clsDBConstants.clsObjectTypes.eColor
	End Sub

	''' <summary>
	''' Loads the row whose Color column equals strColor, quoted through
	''' clsDatabaseBase.SQLString, and builds the object from it with the row constructor.
	''' </summary>
	Public Sub New(ByVal strColor As String)
		Me.New(ObjectDBCommands.LoadTextCommand("SELECT * FROM tblPROSKColor WHERE Color = " & clsDatabaseBase.SQLString(strColor)), ObjectDBCommands.DB())
	End Sub

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
		m_eObjectType = clsDBConstants.clsObjectTypes.eColor

		' The color text itself becomes the object's Name.
		m_strName = GetString(objDR(m_objPDBConstants.Color))
	End Sub

	''' <summary>
	''' A Nothing result stays Nothing; an object of another type fails the cast.
	''' </summary>
	Public Overloads Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsColor
		Return CType(GetObjectByID(New clsColor, intID, objDatabase), clsColor)
	End Function

End Class
