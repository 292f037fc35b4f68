Option Strict Off
Option Explicit On

Imports K1Controls.Setting
Imports System.Web.Mail

Public Class clsParameter
	Inherits clsDBObjBase

	Private m_intFieldID As Integer
	Private m_intStoredProcedureID As Integer
	Private m_strDatabaseName As String


	''' <summary>
	''' Leaves DatabaseName unset; only the row-based constructor fills it.
	''' </summary>
	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrParameterTableName

	End Sub

	''' <summary>
	''' Private, so rows become parameters only through c_objCreator. CStr throws if the
	''' DatabaseName column holds DBNull, so that column must be filled.
	''' </summary>
	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)

		m_strTableName = cnstrParameterTableName

		'***************** Add special items here *********************
		m_strDatabaseName = CStr(objDR("DatabaseName"))

	End Sub

	Public ReadOnly Property DatabaseName() As String
		Get
			Return m_strDatabaseName
		End Get
	End Property


	''' <summary>
	''' Loads the parameter rows into a clsParameterDictionary, leaving the optional arguments at
	''' their defaults.
	''' </summary>
	Public Shared Function GetList(ByVal objDatabase As clsDatabaseBase) As clsParameterDictionary

		' Passes c_objCreator as the factory, so row-built items are clsParameter objects reached
		' through the private constructor; the blank trailing arguments keep the base defaults.
		Return clsDBObjBase.GetListDictionary(cnstrParameterTableName, GetType(clsParameterDictionary), _
			AddressOf c_objCreator, objDatabase, , , , )

	End Function


	''' <summary>
	''' Matches the delegate signature the base loader expects and wraps the private constructor for
	''' it.
	''' </summary>
	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsParameter(objDR, objDatabase)
	End Function

End Class
