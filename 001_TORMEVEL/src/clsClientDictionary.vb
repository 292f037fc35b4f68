Option Explicit On

''' <summary>
''' Holds the names of the clients a web service accepts.
''' </summary>
Public Class clsClientDictionary
    Inherits DictionaryBase

    ''' <summary>Names are held in lower case, as the clients name themselves.</summary>
    Public Sub Add(ByVal strClientName As String)
        Dictionary.Add(strClientName.ToLower, strClientName)
    End Sub

    Public Function Contains(ByVal strClientName As String) As Boolean
        Return Dictionary.Contains(strClientName.ToLower)
    End Function

End Class
