' Stores clsMethod objects in a DictionaryBase keyed by String, using either a key the caller
' supplies or the method's own Name. Writes pass through the base class, which runs OnValidate and
' then OnInsert or OnSet. Only a String key with a value of exactly clsMethod reaches the inner
' Hashtable.
Option Explicit On 

Public Class clsMethodDictionary
    Inherits DictionaryBase

    Default Property Item(ByVal key As String) As clsMethod
        Get
            ' An unknown name returns Nothing, which callers must check before use.
            Return DirectCast(Dictionary.Item(key), clsMethod)
        End Get

        Set(ByVal value As clsMethod)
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
        ' The exact GetType comparison refuses subclasses of clsMethod, and a Nothing key or value
        ' throws NullReferenceException here.
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsMethod) Then
            Throw New ArgumentException("value must be of type clsMethod.", "value")
        End If
    End Sub

    'determine what happens when removing an item from the dictionary
    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)

    End Sub

    'determine what happens when setting an item in the dictionary
    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not newValue.GetType Is GetType(clsMethod) Then
            Throw New ArgumentException("newValue must be of type clsMethod.", "newValue")
        End If
    End Sub

    'determine what happens when validating either an insert or a set
    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsMethod) Then
            Throw New ArgumentException("value must be of type clsMethod.", "value")
        End If
    End Sub

    Sub Add(ByVal key As String, ByVal value As clsMethod)
        Dictionary.Add(key, value)
    End Sub

    Sub Add(ByVal value As clsMethod)
        ' Keys the entry by value.Name. A Nothing Name fails validation, and a Name already stored
        ' throws ArgumentException.
        Dictionary.Add(value.Name, value)
    End Sub

    Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)
    End Function

    Sub Remove(ByVal key As String)
        ' Removing a name that is not stored leaves the dictionary unchanged and raises no error.
        Dictionary.Remove(key)
    End Sub
End Class
