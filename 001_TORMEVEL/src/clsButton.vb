Option Strict Off
Option Explicit On

' **************************************************************************
'	clsButton : a button of a form: its images and text.
' **************************************************************************
Public Class clsButton
	Inherits clsDBObjBase

	Private m_intIconID As Integer
	Private m_objIcon As clsIcon

	Public Sub New()
		MyBase.New()
	End Sub

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
		m_intIconID = GetInt(objDR(objDatabase.SystemField.cICONID))
	End Sub

	''' <summary>The up, hover and down images of the button; Nothing when it has none.</summary>
	Public ReadOnly Property Icon() As clsIcon
		Get
			If m_objIcon Is Nothing AndAlso m_intIconID > 0 Then m_objIcon = clsIcon.GetItem(m_intIconID, m_objDatabase)
			Return m_objIcon
		End Get
	End Property

	''' <summary>The button with intID; Nothing when there is none.</summary>
	Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsButton
		Return CType(clsDBObjBase.GetItem(intID, objDatabase.SystemTable.cBUTTON, AddressOf c_objCreator, objDatabase), clsButton)
	End Function

	''' <summary>Every button of the application.</summary>
	Public Shared Function GetList(ByVal objDatabase As clsDatabaseBase) As clsButtonCollection
		Return clsDBObjBase.GetListDictionary(objDatabase.SystemTable.cBUTTON, GetType(clsButtonCollection), AddressOf c_objCreator, objDatabase)
	End Function

	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsButton(objDR, objDatabase)
	End Function

End Class
