' Represents one row linking a security group to a table. GetList reads, through
' clsDBObjBase.GetListDictionary, the link rows whose SecurityGroupID matches the group's ID. It
' wraps each row in this class through c_objCreator and returns them as a
' clsLinkSecurityGroupTableDictionary.
Option Strict Off
Option Explicit On

Public Class clsLinkSecurityGroupTable
	Inherits clsDBObjBase

	Private m_intSecurityProfileID As Integer
	Private m_intTableID As Integer


	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrLinkSecurityGroupTableTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
    MyBase.new(objDR, objDatabase)

    m_strTableName = cnstrLinkSecurityGroupTableTableName

		'***************** Add special items here *********************

	End Sub

	Public ReadOnly Property TableID() As Integer
		Get
			Return m_intTableID
		End Get
	End Property


	Public Shared Function GetList(ByVal objSecurityGroup As clsSecurityGroup, _
	 ByVal objDatabase As clsDatabaseBase) As clsLinkSecurityGroupTableDictionary

		' The filter pairs the column name SecurityGroupID with the group's ID. A Nothing group
		' throws before any query runs.
		Return clsDBObjBase.GetListDictionary(cnstrLinkSecurityGroupTableTableName, GetType(clsLinkSecurityGroupTableDictionary), _
     AddressOf c_objCreator, objDatabase, "SecurityGroupID", objSecurityGroup.ID)

	End Function

 	''' <summary>
 	''' Creator delegate that the base class calls for each fetched row.
 	''' </summary>
 	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsLinkSecurityGroupTable(objDR, objDatabase)
	End Function

End Class
