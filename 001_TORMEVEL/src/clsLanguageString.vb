Option Strict Off
Option Explicit On

' **************************************************************************
'	clsLanguageString : the text of a string in one language.
' **************************************************************************
Public Class clsLanguageString
	Inherits clsDBObjBase

End Class
