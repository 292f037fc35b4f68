Option Strict Off
Option Explicit On

' **************************************************************************
'	clsLicence : one concurrent-licence seat: the profile and session that
'	hold it and when they last acted.
' **************************************************************************
Public Class clsLicence

	Public Property ProfileID() As Integer
	Public Property UserName() As String
	Public Property LastAction() As DateTime
	''' <summary>In minutes.</summary>
	Public Property SessionTimeout() As Integer
	Public Property SessionID() As String
	''' <summary>The licence the seat is taken from.</summary>
	Public Property Licence() As String

End Class
