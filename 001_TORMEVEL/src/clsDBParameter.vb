Option Explicit On

''' <summary>
''' One stored-procedure parameter described by name and value, before a database object
''' turns it into its own parameter type.
''' </summary>
Public Class clsDBParameter

End Class
