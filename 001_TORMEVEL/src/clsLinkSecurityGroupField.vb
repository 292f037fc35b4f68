' Represents one row linking a security group to a field. GetList asks
' clsDBObjBase.GetListDictionary for the link rows whose SecurityGroupID column equals the given
' group's ID. Each row is built through c_objCreator and the private row constructor, and the rows
' come back in a clsLinkSecurityGroupFieldDictionary.
Option Strict Off
Option Explicit On

Public Class clsLinkSecurityGroupField
	Inherits clsDBObjBase

	Private m_intSecurityProfileID As Integer
	Private m_intFieldID As Integer


	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrLinkSecurityGroupFieldTableName

	End Sub

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)

		m_strTableName = cnstrLinkSecurityGroupFieldTableName

		'***************** Add special items here *********************

	End Sub


	Public ReadOnly Property FieldID() As Integer
		Get
			Return m_intFieldID
		End Get
	End Property

	Public Shared Function GetList(ByVal objSecurityGroup As clsSecurityGroup, _
	 ByVal objDatabase As clsDatabaseBase) As clsLinkSecurityGroupFieldDictionary

		' objSecurityGroup must not be Nothing, because its ID is read before any query is made.
		Return clsDBObjBase.GetListDictionary(cnstrLinkSecurityGroupFieldTableName, GetType(clsLinkSecurityGroupFieldDictionary), _
     AddressOf c_objCreator, objDatabase, "SecurityGroupID", objSecurityGroup.ID)

	End Function


	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsLinkSecurityGroupField(objDR, objDatabase)
	End Function

End Class
