Option Strict Off
Option Explicit On

' **************************************************************************
'	clsLicence : one concurrent-licence seat.
' **************************************************************************
Public Class clsLicence
	Inherits clsDBObjBase

End Class
