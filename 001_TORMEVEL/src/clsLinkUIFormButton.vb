' Represents a row linking a UI form to a button. GetList loads the rows whose UIFormID equals the
' form's ID through clsDBObjBase.GetListDictionary and c_objCreator. The Button property keeps the
' object and its ID together.
Option Strict Off
Option Explicit On

Public Class clsLinkUIFormButton
	Inherits clsDBObjBase

	Private m_intButtonID As Integer
	Private m_objButton As clsButton
	Private m_intUIFormID As Integer

	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrLinkUIFormButtonTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)
	End Sub


	Public Property Button() As clsButton
		Get
			Return m_objButton
		End Get
		Set(ByVal Value As clsButton)
			m_objButton = Value
			' The ID follows the object. Assigning Nothing throws here, because Value.ID is read.
			m_intButtonID = Value.ID
		End Set
	End Property

	Public Shared Function GetList(ByVal objUIForm As clsUIForm, _
	 ByVal objDatabase As clsDatabaseBase) As clsLinkUIFormButtonDictionary

		' The form's ID is the filter value for the UIFormID column, so objUIForm must not be
		' Nothing.
		Return clsDBObjBase.GetListDictionary(cnstrLinkUIFormButtonTableName, GetType(clsLinkUIFormButtonDictionary), _
     AddressOf c_objCreator, objDatabase, "UIFormID", objUIForm.ID)

	End Function


	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsLinkUIFormButton(objDR, objDatabase)
	End Function

End Class
