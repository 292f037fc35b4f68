Option Strict Off
Option Explicit On

' **************************************************************************
'	clsBackground : a background image of a profile.
' **************************************************************************
Public Class clsBackground
	Inherits clsDBObjBase

End Class
