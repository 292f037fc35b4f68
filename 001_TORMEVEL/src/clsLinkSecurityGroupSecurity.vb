' Represents a row linking a security group to a security entry, with the linked ID and a
' clsSecurity object. GetList filters the link table on SecurityGroupID through
' clsDBObjBase.GetListDictionary. It returns a clsLinkSecurityGroupSecurityDictionary whose
' entries c_objCreator builds.
Option Strict Off
Option Explicit On

Public Class clsLinkSecurityGroupSecurity
  Inherits clsDBObjBase

  Private m_intSecurityGroupID As Integer
  Private m_intGroupSecurityID As Integer
  Private m_objGroupSecurityID As clsSecurity


  Public Sub New()
    MyBase.new()

    m_strTableName = cnstrLinkSecurityGroupSecurityTableName

  End Sub


  Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
    MyBase.new(objDR, objDatabase)

    m_strTableName = cnstrLinkSecurityGroupSecurityTableName

    '***************** Add special items here *********************

  End Sub

  Public ReadOnly Property GroupSecurityID() As Integer
    Get
      Return m_intGroupSecurityID
    End Get
  End Property
  ''' <summary>
  ''' Returns the stored field as it is; this getter does no lookup from GroupSecurityID.
  ''' </summary>
  Public ReadOnly Property GroupSecurity() As clsSecurity
    Get
      Return m_objGroupSecurityID
    End Get
  End Property


  Public Shared Function GetList(ByVal objSecurityProfile As clsSecurityGroup, _
   ByVal objDatabase As clsDatabaseBase) As clsLinkSecurityGroupSecurityDictionary

    ' The parameter is named objSecurityProfile but is a clsSecurityGroup, and its ID is matched
    ' against the SecurityGroupID column. Passing Nothing throws when ID is read.
    Return clsDBObjBase.GetListDictionary(cnstrLinkSecurityGroupSecurityTableName, GetType(clsLinkSecurityGroupSecurityDictionary), _
     AddressOf c_objCreator, objDatabase, "SecurityGroupID", objSecurityProfile.ID)

  End Function


	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsLinkSecurityGroupSecurity(objDR, objDatabase)
	End Function

End Class
