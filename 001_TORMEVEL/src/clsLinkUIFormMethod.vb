' Represents a row linking a UI form to a method. GetList loads, through
' clsDBObjBase.GetListDictionary and c_objCreator, the rows whose UIFormID matches the form. The
' Method property stores the object together with its ID.
Option Strict Off
Option Explicit On

Public Class clsLinkUIFormMethod
	Inherits clsDBObjBase

	Private m_intMethodID As Integer
	Private m_objMethod As clsMethod
	Private m_intUIFormID As Integer
	
	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrLinkUIFormMethodTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)
	End Sub


	Public Property Method() As clsMethod
		Get
			Return m_objMethod
		End Get
		Set(ByVal Value As clsMethod)
			m_objMethod = Value
			' The ID follows the object. Setting Nothing throws on reading Value.ID.
			m_intMethodID = Value.ID
		End Set
	End Property

	Public Shared Function GetList(ByVal objUIForm As clsUIForm, _
	 ByVal objDatabase As clsDatabaseBase) As clsLinkUIFormMethodDictionary

		' The form's ID is the value matched against the UIFormID column, so objUIForm must be
		' set.
		Return clsDBObjBase.GetListDictionary(cnstrLinkUIFormMethodTableName, GetType(clsLinkUIFormMethodDictionary), _
				AddressOf c_objCreator, objDatabase, "UIFormID", objUIForm.ID)

	End Function


	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsLinkUIFormMethod(objDR, objDatabase)
	End Function

End Class
