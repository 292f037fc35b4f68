' Keeps clsSecurity objects under String keys in the Hashtable inside DictionaryBase, exposing
' typed Item, Add, Contains and Remove. The base class runs OnValidate and then OnInsert or OnSet
' on each write. A key that is not a String, or a value that is not exactly clsSecurity, throws
' ArgumentException and leaves the table unchanged.
Option Explicit On 

Public Class clsSecurityDictionary
    Inherits DictionaryBase

    Default Property Item(ByVal key As String) As clsSecurity
        Get
            ' A missing key gives Nothing rather than an exception.
            Return DirectCast(Dictionary.Item(key), clsSecurity)
        End Get

        Set(ByVal value As clsSecurity)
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
            ' Values come back in Hashtable order, not insertion order, and the collection tracks
            ' later changes.
            Return Dictionary.Values
        End Get
    End Property

    'determine what happens when inserting
    Protected Overrides Sub OnInsert(ByVal key As Object, ByVal value As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsSecurity) Then
            Throw New ArgumentException("value must be of type clsSecurity.", "value")
        End If
    End Sub

    'determine what happens when removing an item from the dictionary
    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)

    End Sub

    'determine what happens when setting an item in the dictionary
    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        ' Covers Item assignments, which add the key if it is new. In that case oldValue is
        ' Nothing and is not checked.
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not newValue.GetType Is GetType(clsSecurity) Then
            Throw New ArgumentException("newValue must be of type clsSecurity.", "newValue")
        End If
    End Sub

    'determine what happens when validating either an insert or a set
    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsSecurity) Then
            Throw New ArgumentException("value must be of type clsSecurity.", "value")
        End If
    End Sub

    Sub Add(ByVal key As String, ByVal value As clsSecurity)
        ' Unlike the Item setter, Add never overwrites: a key that is already present makes it
        ' throw ArgumentException.
        Dictionary.Add(key, value)
    End Sub

    Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)
    End Function

    Sub Remove(ByVal key As String)
        Dictionary.Remove(key)
    End Sub
End Class
