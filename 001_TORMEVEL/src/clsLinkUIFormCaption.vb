' Represents a row linking a UI form to a caption. GetList fetches, through
' clsDBObjBase.GetListDictionary, the link rows whose UIFormID matches the form and builds each
' with c_objCreator. Setting Caption stores both the object and its ID.
Option Strict Off
Option Explicit On

Public Class clsLinkUIFormCaption
	Inherits clsDBObjBase

	Private m_intUIFormID As Integer
	Private m_intCaptionID As Integer
	Private m_objCaption As clsCaption

	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrLinkUIFormCaptionTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)
	End Sub


	Public Property Caption() As clsCaption
		Get
			Return m_objCaption
		End Get
		Set(ByVal Value As clsCaption)
			m_objCaption = Value
			' The stored ID follows the assigned caption. Setting Nothing throws on reading
			' Value.ID.
			m_intCaptionID = Value.ID
		End Set
	End Property

	Public Shared Function GetList(ByVal objUIForm As clsUIForm, _
	 ByVal objDatabase As clsDatabaseBase) As clsLinkUIFormCaptionDictionary

		' objUIForm must not be Nothing, because its ID is the filter value for the UIFormID
		' column.
		Return clsDBObjBase.GetListDictionary(cnstrLinkUIFormCaptionTableName, GetType(clsLinkUIFormCaptionDictionary), _
				AddressOf c_objCreator, objDatabase, "UIFormID", objUIForm.ID)

	End Function


	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsLinkUIFormCaption(objDR, objDatabase)
	End Function

End Class
