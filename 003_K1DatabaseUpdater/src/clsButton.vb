Option Explicit On 

Imports System.Drawing

Public Class clsButton
	Inherits System.Windows.Forms.Button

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
			Me.BackColor = Color.FromArgb(8, 97, 0)
		End If

	End Sub

	''' <summary>The button's caption.</summary>
	Public Property ButtonText() As String
		Get
			Return Text
		End Get
		Set(ByVal Value As String)
			Text = Value
		End Set
	End Property

End Class
