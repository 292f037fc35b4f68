Option Explicit On 

''' <summary>
''' Entries are held under case-sensitive String keys and come back in no set order.
''' </summary>
Public Class clsParameterDictionary
    Inherits DictionaryBase
    Implements IDisposable
    'Hashtable Dictionary that holds Parameter objects created from user input
    'when the Method of a Class is run.  For example, if there is a user-defined
    'method called MyNewMethod(ByVal strNewName as String, ByVal decNewSalary as Decimal,
    'ByVal intAge As Integer), three items will be added to this dictionary when
    'the user runs the MyNewMethod: a Parameter for the strNewName parameter,
    'a Parameter for the decNewSalary parameter, and a Parameter for the intAge parameter

    Default Property Item(ByVal key As String) As clsParameter
        Get
            ' Returns Nothing for a key that is not present.
            Return CType(Dictionary.Item(key), clsParameter)
        End Get

        Set(ByVal value As clsParameter)
            ' Setting a key that is not present adds it through OnSet, not OnInsert.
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
        ElseIf Not value.GetType Is GetType(clsParameter) Then
            Throw New ArgumentException("value must be of type clsParameter.", "value")
        End If
    End Sub

    'determine what happens when removing items from the dictionary
    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)

    End Sub

    'determine what happens when setting an item in the dictionary
    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not newValue.GetType Is GetType(clsParameter) Then
            Throw New ArgumentException("newValue must be of type clsParameter.", "newValue")
        End If
    End Sub

    'determine what happens when validating either an insert or a set
    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        ' Only an exact clsParameter passes and a derived type is refused. A Nothing key or value
        ' fails with NullReferenceException.
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsParameter) Then
            Throw New ArgumentException("value must be of type clsParameter.", "value")
        End If
    End Sub

    'Dispose is used to destroy Parameter objects that may have been
    'added to the dictionary by the user
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Dim enum1 As IDictionaryEnumerator
        enum1 = Dictionary.GetEnumerator

        While enum1.MoveNext()
            ' Setting this local to Nothing drops only the local. The dictionary's own references
            ' go with Clear below.
            Dim objParameter As clsParameter = CType(enum1.Value, clsParameter)
            objParameter = Nothing
        End While

        ' Must come after the loop, because changing the Hashtable while enumerating it makes
        ' MoveNext throw InvalidOperationException. The dictionary is left empty and still usable,
        ' so a second Dispose finds nothing to do.
        Dictionary.Clear()
        enum1 = Nothing
    End Sub

    ''' <summary>
    ''' A key already present throws ArgumentException.
    ''' </summary>
    Sub Add(ByVal key As String, ByVal value As clsParameter)
        Dictionary.Add(key, value)
    End Sub

    Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)
    End Function

    Sub Remove(ByVal key As String)
        Dictionary.Remove(key)
    End Sub
End Class
