Option Explicit On

''' <summary>
''' One stored-procedure parameter described by name and value, before a database object
''' turns it into its own parameter type.
''' </summary>
Public Class clsDBParameter

    Public Sub New(ByVal strName As String, ByVal objValue As Object)
        Me.Name = strName
        Me.Value = objValue
    End Sub

    Public ReadOnly Property Name() As String

    ''' <summary>The value; DBNull.Value stands for a null.</summary>
    Public ReadOnly Property Value() As Object

End Class
