Option Strict Off
Option Explicit On

' **************************************************************************
'	clsHistoryTable : a table whose changes are kept as history.
' **************************************************************************
Public Class clsHistoryTable
	Inherits clsDBObjBase

End Class
