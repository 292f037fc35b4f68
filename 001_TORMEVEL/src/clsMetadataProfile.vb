Option Strict Off
Option Explicit On

Public Class clsMetadataProfile
	Inherits clsDBObjBase

  Private m_objLastMovement As clsDBObjBase


  ''' <summary>
  ''' Binds this object to the metadata profile table; no row data is loaded here.
  ''' </summary>
  Public Sub New()
    MyBase.new()

    m_strTableName = cnstrMetadataProfileTableName

  End Sub


  Public Sub New(ByVal objDatabase As clsDatabaseBase, ByVal intID As Integer _
  , ByVal strExternalID As String, ByVal intSecurityID As Integer)

    Me.New()

  End Sub


End Class
