Option Explicit On 

''' <summary>
''' Holds clsLinkUIFormMethod links under case-sensitive String keys, with an optional ArrayList of
''' keys beside the Hashtable.
''' </summary>
Public Class clsLinkUIFormMethodDictionary
    Inherits DictionaryBase

    ''' <summary>
    ''' Stays Nothing unless assigned, and while it is Nothing, Add keeps no key list.
    ''' </summary>
    Private m_arrList As ArrayList

    Default Property Item(ByVal key As String) As clsLinkUIFormMethod
        Get
            ' A key that is not present returns Nothing.
            Return DirectCast(Dictionary.Item(key), clsLinkUIFormMethod)
        End Get

        Set(ByVal Value As clsLinkUIFormMethod)
            Dictionary.Item(key) = Value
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

    ''' <summary>
    ''' May return Nothing. Only Add writes to the list, so Remove and assignment through Item leave
    ''' it unchanged.
    ''' </summary>
    ReadOnly Property InnerList() As ArrayList
        Get
            Return m_arrList
        End Get
    End Property

    'determine what happens when inserting
    Protected Overrides Sub OnInsert(ByVal key As Object, ByVal value As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsLinkUIFormMethod) Then
            Throw New ArgumentException("value must be of type clsLinkUIFormMethod.", "value")
        End If
    End Sub

    'determine what happens when removing an item from the dictionary
    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)

    End Sub

    'determine what happens when setting an item in the dictionary
    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not newValue.GetType Is GetType(clsLinkUIFormMethod) Then
            Throw New ArgumentException("newValue must be of type clsLinkUIFormMethod.", "newValue")
        End If

    End Sub

    'determine what happens when validating either an insert or a set
    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        ' Exact type only. A Nothing key or value throws NullReferenceException.
        If Not key.GetType Is GetType(System.String) Then
            Throw New ArgumentException("key must be of type String.", "key")
        ElseIf Not value.GetType Is GetType(clsLinkUIFormMethod) Then
            Throw New ArgumentException("value must be of type clsLinkUIFormMethod.", "value")
        End If
    End Sub

    ''' <summary>
    ''' Drops any earlier copy of the key first. The empty case is picked out because Count - 1
    ''' would be -1 and Insert would throw ArgumentOutOfRangeException. With three keys listed, pos
    ''' is 2.
    ''' </summary>
    Private Sub AddElementToInnerList(ByVal strKey As String)

        ' Remove the element from inner list.
        m_arrList.Remove(strKey)
        ' Get the position of the element according to the current state of Dictionary.
        Dim pos As Integer = If(m_arrList.Count = 0, 0, m_arrList.Count - 1)

        ' Add element to inner list
        m_arrList.Insert(pos, strKey)

    End Sub    ' AddElementToInnerList

    'provide a way of adding values to the empty dictionary
    Sub Add(ByVal key As String, ByVal value As clsLinkUIFormMethod)
        ' Runs first, so a duplicate or wrongly typed entry throws before the key list is touched.
        Dictionary.Add(key, value)
        If Not (Me.m_arrList Is Nothing) Then AddElementToInnerList(key)
    End Sub

    Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)
    End Function

    'provide a way of removing only one value from the Hashtable
    Sub Remove(ByVal key As String)
        Dictionary.Remove(key)
    End Sub
End Class
