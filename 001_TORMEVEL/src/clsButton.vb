Option Strict Off
Option Explicit On

' **************************************************************************
'	clsButton : a button of a form: its images and text.
' **************************************************************************
Public Class clsButton
	Inherits clsDBObjBase

End Class
