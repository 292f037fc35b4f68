' Represents one row linking a security group to a method of a table, exposing the TableMethodID.
' GetList hands clsDBObjBase.GetListDictionary the table name, the dictionary type and
' c_objCreator, filtered on SecurityGroupID. It returns every matching link for one group.
Option Strict Off
Option Explicit On

Public Class clsLinkSecurityGroupTableMethod
	Inherits clsDBObjBase

	Private m_intSecurityGroupID As Integer
	Private m_intTableMethodID As Integer


	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrLinkSecurityGroupTableMethodTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)

		m_strTableName = cnstrLinkSecurityGroupTableMethodTableName

		'***************** Add special items here *********************

	End Sub


	Public ReadOnly Property TableMethodID() As Integer
		Get
			Return m_intTableMethodID
		End Get
	End Property


	Public Shared Function GetList(ByVal objSecurityGroup As clsSecurityGroup, _
	 ByVal objDatabase As clsDatabaseBase) As clsLinkSecurityGroupTableMethodDictionary

		' objSecurityGroup must not be Nothing, since its ID becomes the filter value for the
		' SecurityGroupID column.
		Return clsDBObjBase.GetListDictionary(cnstrLinkSecurityGroupTableMethodTableName, GetType(clsLinkSecurityGroupTableMethodDictionary), _
     AddressOf c_objCreator, objDatabase, "SecurityGroupID", objSecurityGroup.ID)

	End Function


	''' <summary>
	''' The base class calls this once per row to produce a clsLinkSecurityGroupTableMethod.
	''' </summary>
	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsLinkSecurityGroupTableMethod(objDR, objDatabase)
	End Function

End Class
