' Represents a row of the request table. The row constructor only records the table name, and
' SatisfiedDate is an auto-implemented property that is not filled from the row.
Option Strict Off
Option Explicit On

Imports K1Controls.Setting
Imports System.Web.Mail

Public Class clsRequest
	Inherits clsDBObjBase

	Private m_intPhysicalID As Integer
	Private m_intPersonID As Integer
	Private m_strReason As String


	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrRequestTableName

	End Sub

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)

		m_strTableName = cnstrRequestTableName

		'***************** Add special items here *********************

	End Sub


	Public Property SatisfiedDate() As Date


End Class
