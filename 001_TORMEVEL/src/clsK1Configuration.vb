Option Strict Off
Option Explicit On

' **************************************************************************
'	clsK1Configuration : the configuration row of this installation.
' **************************************************************************
Public Class clsK1Configuration
	Inherits clsDBObjBase

End Class
