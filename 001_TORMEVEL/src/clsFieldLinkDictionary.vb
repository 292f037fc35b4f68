Option Explicit On

''' <summary>
''' Holds the field links of a table under String keys.
''' </summary>
Public Class clsFieldLinkDictionary
    Inherits DictionaryBase

    ''' <summary>The link comes first, then its key.</summary>
    Sub Add(ByVal value As clsFieldLink, ByVal key As String)
        Dictionary.Add(key, value)
    End Sub

    ReadOnly Property Values() As ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property

End Class
