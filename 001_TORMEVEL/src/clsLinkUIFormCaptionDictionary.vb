' Holds clsLinkUIFormCaption objects keyed by String in DictionaryBase's inner Hashtable. The
' typed members forward to the Dictionary view, whose base implementation calls OnValidate and
' then OnInsert or OnSet on every write. Any key that is not a String, and any value that is not
' exactly clsLinkUIFormCaption, is rejected with ArgumentException.
Option Explicit On 

Public Class clsLinkUIFormCaptionDictionary
    Inherits DictionaryBase

    Default Property Item(ByVal key As String) As clsLinkUIFormCaption
        Get
            Return DirectCast(Dictionary.Item(key), clsLinkUIFormCaption)
        End Get

        Set(ByVal value As clsLinkUIFormCaption)
            Dictionary.Item(key) = value
        End Set
    End Property

    ReadOnly Property Keys() As ICollection
        Get
            ' The returned collection reflects later changes to the dictionary and follows
            ' Hashtable order, not the order of Add calls.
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
        ElseIf Not value.GetType Is GetType(clsLinkUIFormCaption) Then
            Throw New ArgumentException("value must be of type clsLinkUIFormCaption.", "value")
        End If
    End Sub

    'determine what happens when removing an item from the dictionary
    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)

    End Sub

    'determine what happens when setting an item in the dictionary
    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        ' OnSet receives both old and new values, but only newValue is checked; oldValue is
        ' Nothing when the key was absent.
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not newValue.GetType Is GetType(clsLinkUIFormCaption) Then
            Throw New ArgumentException("newValue must be of type clsLinkUIFormCaption.", "newValue")
        End If
    End Sub

    'determine what happens when validating either an insert or a set
    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsLinkUIFormCaption) Then
            Throw New ArgumentException("value must be of type clsLinkUIFormCaption.", "value")
        End If
    End Sub

    Sub Add(ByVal key As String, ByVal value As clsLinkUIFormCaption)
        ' A duplicate key makes the Hashtable throw ArgumentException, and the existing caption
        ' stays in place.
        Dictionary.Add(key, value)
    End Sub

    Function Contains(ByVal key As String) As Boolean
        ' The default Hashtable compares String keys case-sensitively, so a lookup must match the
        ' stored casing.
        Return Dictionary.Contains(key)
    End Function

    Sub Remove(ByVal key As String)
        Dictionary.Remove(key)
    End Sub
End Class
