Option Strict Off
Option Explicit On

' **************************************************************************
'	clsSecurityGroup : a security group that profiles belong to.
' **************************************************************************
Public Class clsSecurityGroup
	Inherits clsDBObjBase

End Class
