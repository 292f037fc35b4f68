Option Strict Off
Option Explicit On

' **************************************************************************
'	clsFont : a display font of a profile.
' **************************************************************************
Public Class clsFont
	Inherits clsDBObjBase

End Class
