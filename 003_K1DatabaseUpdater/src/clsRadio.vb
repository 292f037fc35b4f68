Option Explicit On 

Imports System.Drawing

Public Class clsRadio
	Inherits System.Windows.Forms.RadioButton

	Public Sub New()
	End Sub

	Protected Overrides Sub OnMouseEnter(ByVal eventargs As System.EventArgs)

		' Need to capture this event in case the button is disabled.
		MyBase.OnMouseEnter(eventargs)

		If Me.Enabled Then
			Me.BackColor = Color.FromArgb(8, 123, 4)
		End If

	End Sub

	Protected Overrides Sub OnMouseLeave(ByVal eventargs As System.EventArgs)

		' Need to capture this event in case the button is disabled.
		MyBase.OnMouseLeave(eventargs)

		If Me.Enabled Then
			Me.BackColor = Color.FromArgb(7, 88, 3)
		End If

	End Sub

End Class
