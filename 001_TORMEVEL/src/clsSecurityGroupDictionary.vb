' Holds clsSecurityGroup objects in DictionaryBase's inner Hashtable, keyed by String: either a
' caller-supplied key or the group's Name. Writes go through the base class, which runs OnValidate
' and then OnInsert or OnSet to demand a String key and a value of exactly clsSecurityGroup.
' ItemByID adds a lookup by the integer ID, scanning the values because the table is indexed only
' by key.
Option Explicit On 

Public Class clsSecurityGroupDictionary
    Inherits DictionaryBase

    Default Property Item(ByVal key As String) As clsSecurityGroup
        Get
            Return DirectCast(Dictionary.Item(key), clsSecurityGroup)
        End Get

        Set(ByVal value As clsSecurityGroup)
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
        ' A Nothing key or value throws NullReferenceException at GetType, before either
        ' ArgumentException is reached.
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsSecurityGroup) Then
            Throw New ArgumentException("value must be of type clsSecurityGroup.", "value")
        End If
    End Sub

    'determine what happens when removing an item from the dictionary
    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)

    End Sub

    'determine what happens when setting an item in the dictionary
    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not newValue.GetType Is GetType(clsSecurityGroup) Then
            Throw New ArgumentException("newValue must be of type clsSecurityGroup.", "newValue")
        End If
    End Sub

    'determine what happens when validating either an insert or a set
    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsSecurityGroup) Then
            Throw New ArgumentException("value must be of type clsSecurityGroup.", "value")
        End If
    End Sub

    Sub Add(ByVal value As clsSecurityGroup)
        ' Keys the group by its Name, so a second group with the same Name throws
        ' ArgumentException.
        Dictionary.Add(value.Name, value)
    End Sub

    Sub Add(ByVal key As String, ByVal value As clsSecurityGroup)
        Dictionary.Add(key, value)
    End Sub

    Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)
    End Function

    Sub Remove(ByVal key As String)
        Dictionary.Remove(key)
    End Sub
    ''' <summary>The group with the given ID, or Nothing.</summary>
    Function ItemByID(ByVal intID As Integer) As clsSecurityGroup
        ' This is a linear scan with one comparison per group. If several groups share an ID,
        ' which one is returned depends on Hashtable order.
        For Each objGroup As clsSecurityGroup In Dictionary.Values
            If objGroup.ID = intID Then Return objGroup
        Next
        ' Reached when no group matches, including when the dictionary is empty.
        Return Nothing
    End Function

End Class
