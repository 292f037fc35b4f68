Option Explicit On

''' <summary>
''' Holds the child searches joined to an advanced search, keyed by the ID of the field they
''' join on.
''' </summary>
Public Class clsAdvancedSearchDictionary
    Inherits DictionaryBase

    Default ReadOnly Property Item(ByVal key As String) As clsAdvancedSearch
        Get
            Return DirectCast(Dictionary.Item(key), clsAdvancedSearch)
        End Get
    End Property

    ReadOnly Property Keys() As ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property

    Sub Add(ByVal key As String, ByVal value As clsAdvancedSearch)
        Dictionary.Add(key, value)
    End Sub

End Class
