Option Explicit On

''' <summary>
''' The application's variables by name, read from the AppVariables XML.
''' </summary>
Public Class clsAppVariableDictionary
    Inherits DictionaryBase

    Default Public Property Item(ByVal key As String) As String
        Get
            Return CStr(Dictionary.Item(key))
        End Get
        Set(ByVal Value As String)
            Dictionary.Item(key) = Value
        End Set
    End Property

    Public Sub Add(ByVal key As String, ByVal value As String)
        Dictionary.Add(key, value)
    End Sub

End Class
