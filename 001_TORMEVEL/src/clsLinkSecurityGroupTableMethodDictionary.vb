' Keeps clsLinkSecurityGroupTableMethod items in a DictionaryBase keyed by String, with typed
' members that forward to the protected Dictionary view. The base class runs OnValidate before
' OnInsert on Add, and before OnSet on Item assignment. Each write is therefore checked twice for
' a String key and an exact clsLinkSecurityGroupTableMethod value. OnRemove does nothing, so
' removal only drops the Hashtable entry.
Option Explicit On 

Public Class clsLinkSecurityGroupTableMethodDictionary
    Inherits DictionaryBase

    Default Property Item(ByVal key As String) As clsLinkSecurityGroupTableMethod
        Get
            ' Looking up a missing key returns Nothing instead of throwing, so callers must test
            ' the result before using it.
            Return DirectCast(Dictionary.Item(key), clsLinkSecurityGroupTableMethod)
        End Get

        Set(ByVal value As clsLinkSecurityGroupTableMethod)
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
        ElseIf Not value.GetType Is GetType(clsLinkSecurityGroupTableMethod) Then
            Throw New ArgumentException("value must be of type clsLinkSecurityGroupTableMethod.", "value")
        End If
    End Sub

    'determine what happens when removing an item from the dictionary
    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)

    End Sub

    'determine what happens when setting an item in the dictionary
    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        ' Runs for Item assignments, including ones that add a new key. It checks newValue because
        ' oldValue is Nothing for an absent key.
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not newValue.GetType Is GetType(clsLinkSecurityGroupTableMethod) Then
            Throw New ArgumentException("newValue must be of type clsLinkSecurityGroupTableMethod.", "newValue")
        End If
    End Sub

    'determine what happens when validating either an insert or a set
    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsLinkSecurityGroupTableMethod) Then
            Throw New ArgumentException("value must be of type clsLinkSecurityGroupTableMethod.", "value")
        End If
    End Sub

    Sub Add(ByVal value As clsLinkSecurityGroupTableMethod)
        ' Takes the dictionary key from the item's Key property. If an item with the same Key is
        ' already stored, this throws ArgumentException.
        Dictionary.Add(value.Key, value)
    End Sub

    Sub Add(ByVal key As String, ByVal value As clsLinkSecurityGroupTableMethod)
        Dictionary.Add(key, value)
    End Sub

    Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)
    End Function

    Sub Remove(ByVal key As String)
        ' A key that is not present is ignored rather than reported.
        Dictionary.Remove(key)
    End Sub
End Class
