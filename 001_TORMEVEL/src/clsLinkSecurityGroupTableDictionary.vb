' Maps String keys to clsLinkSecurityGroupTable items through DictionaryBase and its inner
' Hashtable. Callers use the typed Item, Add, Contains and Remove members. The base class invokes
' OnValidate and then OnInsert or OnSet on every write, so type errors surface as
' ArgumentException and leave the table unchanged.
Option Explicit On 

Public Class clsLinkSecurityGroupTableDictionary
    Inherits DictionaryBase

    Default Property Item(ByVal key As String) As clsLinkSecurityGroupTable
        Get
            Return DirectCast(Dictionary.Item(key), clsLinkSecurityGroupTable)
        End Get

        Set(ByVal value As clsLinkSecurityGroupTable)
            Dictionary.Item(key) = value
        End Set
    End Property

    ReadOnly Property Keys() As ICollection
        Get
            ' Returns the Hashtable's live key collection. Adding or removing entries while
            ' enumerating it makes the enumerator throw InvalidOperationException.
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
        ' GetType Is compares exact runtime types, so derived classes are refused as well. Keys
        ' that differ only in case are stored as separate entries.
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsLinkSecurityGroupTable) Then
            Throw New ArgumentException("value must be of type clsLinkSecurityGroupTable.", "value")
        End If
    End Sub

    'determine what happens when removing an item from the dictionary
    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)

    End Sub

    'determine what happens when setting an item in the dictionary
    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not newValue.GetType Is GetType(clsLinkSecurityGroupTable) Then
            Throw New ArgumentException("newValue must be of type clsLinkSecurityGroupTable.", "newValue")
        End If
    End Sub

    'determine what happens when validating either an insert or a set
    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsLinkSecurityGroupTable) Then
            Throw New ArgumentException("value must be of type clsLinkSecurityGroupTable.", "value")
        End If
    End Sub

    Sub Add(ByVal value As clsLinkSecurityGroupTable)
        ' Keyed by the item's Key property, so two items sharing a Key cannot both be added: the
        ' second Add throws ArgumentException.
        Dictionary.Add(value.Key, value)
    End Sub

    Sub Add(ByVal key As String, ByVal value As clsLinkSecurityGroupTable)
        Dictionary.Add(key, value)
    End Sub

    Function Contains(ByVal key As String) As Boolean
        ' A Nothing key makes the Hashtable throw ArgumentNullException instead of returning
        ' False.
        Return Dictionary.Contains(key)
    End Function

    Sub Remove(ByVal key As String)
        Dictionary.Remove(key)
    End Sub
End Class
