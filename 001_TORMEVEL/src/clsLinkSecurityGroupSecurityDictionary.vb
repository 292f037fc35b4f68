' Holds clsLinkSecurityGroupSecurity objects keyed by String in the Hashtable behind
' DictionaryBase. Writes made through Add or the default Item property are checked by the base
' class, which calls OnValidate and then OnInsert or OnSet. Each of these demands a String key and
' a value of exactly clsLinkSecurityGroupSecurity. Keys and Values expose the Hashtable's own
' collections, so their order is not insertion order.
Option Explicit On 

Public Class clsLinkSecurityGroupSecurityDictionary
    Inherits DictionaryBase

    Default Property Item(ByVal key As String) As clsLinkSecurityGroupSecurity
        Get
            Return DirectCast(Dictionary.Item(key), clsLinkSecurityGroupSecurity)
        End Get

        Set(ByVal value As clsLinkSecurityGroupSecurity)
            ' Setting a key that is not yet present adds it. In that case the base class calls
            ' OnSet, not OnInsert, which is why both hooks keep the same checks.
            Dictionary.Item(key) = value
        End Set
    End Property

    ReadOnly Property Keys() As ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property

    ReadOnly Property Values() As ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property

    'determine what happens when inserting
    Protected Overrides Sub OnInsert(ByVal key As Object, ByVal value As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsLinkSecurityGroupSecurity) Then
            Throw New ArgumentException("value must be of type clsLinkSecurityGroupSecurity.", "value")
        End If
    End Sub

    'determine what happens when removing an item from the dictionary
    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)

    End Sub

    'determine what happens when setting an item in the dictionary
    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not newValue.GetType Is GetType(clsLinkSecurityGroupSecurity) Then
            Throw New ArgumentException("newValue must be of type clsLinkSecurityGroupSecurity.", "newValue")
        End If
    End Sub

    'determine what happens when validating either an insert or a set
    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsLinkSecurityGroupSecurity) Then
            Throw New ArgumentException("value must be of type clsLinkSecurityGroupSecurity.", "value")
        End If
    End Sub

    Sub Add(ByVal value As clsLinkSecurityGroupSecurity)
        ' Uses the item's Key as the dictionary key. A Nothing Key makes OnValidate fail, and a
        ' Key already stored makes the Hashtable throw ArgumentException.
        Dictionary.Add(value.Key, value)
    End Sub

    Sub Add(ByVal key As String, ByVal value As clsLinkSecurityGroupSecurity)
        Dictionary.Add(key, value)
    End Sub

    Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)
    End Function

    Sub Remove(ByVal key As String)
        ' If the key is absent, nothing happens, because the base class validates and removes only
        ' keys it already holds.
        Dictionary.Remove(key)
    End Sub
End Class
