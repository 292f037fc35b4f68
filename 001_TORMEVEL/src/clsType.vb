Option Strict On
Option Explicit On

''' <summary>
''' Class to represent a type.
''' </summary>
''' <remarks>Types are strings used to define a group of strings.
''' typical uses are Section names and Item Types.</remarks>
Public Class clsType
	Inherits clsDBObjBase

	#Region "Constructors"

	''' <summary>
	''' Create a new type object.
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()

		' Nothing to do yet.

	End Sub

	''' <summary>
	''' Create an existing type object.
	''' </summary>
	''' <remarks></remarks>
	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)

		' This constructor is private, so outside code gets existing types through GetItem,
		' not from a DataRow.
		MyBase.New(objDR, objDatabase)

	End Sub

	#End Region

	#Region "Shared methods"

	''' <summary>
	''' Get a type.
	''' </summary>
	''' <param name="intID">The ID of the type object.</param>
	''' <param name="objDatabase">The database object.</param>
	''' <returns>The type object.</returns>
	''' <remarks></remarks>
	Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsType

		' The blank clsType selects the type to load, and CType throws if another type is
		' returned.
		Return CType(GetObjectByID(New clsType, intID, objDatabase), clsType)

	End Function

	#End Region

End Class
