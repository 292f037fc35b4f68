Option Strict Off
Option Explicit On

''' <summary>
''' The value of one field on a record page, as text: what the record holds, then what the user
''' enters in the field's control.
''' </summary>
Public Class clsMaskControlValue

	Public Sub New()
	End Sub

	Public Sub New(ByVal strText As String)
		Me.Text = strText
	End Sub

	Public Property Text() As String

End Class
