' Represents a row linking a UI form to an error message. GetList returns a
' clsLinkUIFormErrorMessageDictionary of the rows whose UIFormID equals the form's ID, built by
' c_objCreator through clsDBObjBase.GetListDictionary. The ErrorMessage property keeps the message
' object and its ID in step.
Option Strict Off
Option Explicit On

Public Class clsLinkUIFormErrorMessage
	Inherits clsDBObjBase

	Private m_intUIFormID As Integer
	Private m_intErrorMessageID As Integer
	Private m_objErrorMessage As clsErrorMessage

	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrLinkUIFormErrorMessageTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)
	End Sub


	Public Property ErrorMessage() As clsErrorMessage
		Get
			Return m_objErrorMessage
		End Get
		Set(ByVal Value As clsErrorMessage)
			m_objErrorMessage = Value
			' Keeps the ID in step with the object. Assigning Nothing throws, because Value.ID is
			' read.
			m_intErrorMessageID = Value.ID
		End Set
	End Property

	Public Shared Function GetList(ByVal objUIForm As clsUIForm, _
	 ByVal objDatabase As clsDatabaseBase) As clsLinkUIFormErrorMessageDictionary

		' Filters on the UIFormID column with the form's ID. A Nothing form throws before the
		' query.
		Return clsDBObjBase.GetListDictionary(cnstrLinkUIFormErrorMessageTableName, GetType(clsLinkUIFormErrorMessageDictionary), _
				AddressOf c_objCreator, objDatabase, "UIFormID", objUIForm.ID)

	End Function


	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsLinkUIFormErrorMessage(objDR, objDatabase)
	End Function

End Class
