Option Strict Off
Option Explicit On

''' <summary>
''' How an entered value is checked against its mask: character for character as typed
''' (OvertypeMatch), or by character class anywhere (Any).
''' </summary>
Public Class clsMaskConstants
	Public Enum ValidUsingTypes
		OvertypeMatch = 1
		Any = 2
	End Enum
End Class

''' <summary>
''' An error found while checking an auto-number value: its text, how it is shown, and whether
''' the value is also checked for duplicates.
''' </summary>
Public Class clsValueAutoNumberError
	Public Enum ErrorAlertTypes
		[Stop] = 1
		Warning = 2
	End Enum

	Public Property DuplicateCheck() As Boolean
	Public Property ErrorAlert() As ErrorAlertTypes
	Public Property ErrorText() As String
End Class

''' <summary>
''' The pairs of an association list kept in application state: each ValueX is associated with
''' a ValueY.
''' </summary>
Public Class clsAssociations
	Inherits CollectionBase

	''' <summary>One pair of an association list.</summary>
	Public Class clsAssociation
		Public Property ValueX() As String
		Public Property ValueY() As String
	End Class

	Default Public ReadOnly Property Item(ByVal intIndex As Integer) As clsAssociation
		Get
			Return CType(List.Item(intIndex), clsAssociation)
		End Get
	End Property

	''' <summary>
	''' The pairs of the list strName (a DataTable in application state with columns ValueX and
	''' ValueY) whose ValueX is strValueX; empty when there is no such list.
	''' </summary>
	Public Shared Function GetList(ByVal Application As System.Web.HttpApplicationState, ByVal strName As String, ByVal strValueX As String) As clsAssociations
		Dim colResult As New clsAssociations
		Dim dtList As DataTable = TryCast(Application(strName), DataTable)
		If dtList Is Nothing Then Return colResult
		For Each objDR As DataRow In dtList.Rows
			If CStr(objDR("ValueX")) = strValueX Then
				Dim objPair As New clsAssociation
				objPair.ValueX = strValueX
				objPair.ValueY = CStr(objDR("ValueY"))
				colResult.List.Add(objPair)
			End If
		Next
		Return colResult
	End Function
End Class
