' Maps string keys to clsTableLinkInfo objects through a DictionaryBase hashtable. The overridden
' hooks throw ArgumentException for a key that is not a String or a value that is not a
' clsTableLinkInfo, so the typed indexer can cast every stored value without failing. Entries come
' back in hashtable order, and Dispose only clears the entries, leaving the instance usable.
Imports System.Collections 
Imports System.Web.UI.WebControls

Public Class clsTableLinkInfoDictionary : Inherits DictionaryBase : Implements IDisposable
    ' ==============================================================================================================
    ' 属性
    '-------
    'Default Public Property Item(ByVal key As String) As clsTableLinkInfo
    '     获取指定到此表的连接的所有clsTableLinkInfo
    'Public ReadOnly Property Keys() As System.Collections.ICollection
    '     获取所有Key(Link Table Name)
    'Public ReadOnly Property Values() As System.Collections.ICollection
    '     获取所有值

    ' ==============================================================================================================
    ' 函数和过程: 
    '------------
    ' Public Sub Add(ByVal key As String, ByVal value As clsTableLinkInfo)
    '      新增一个TableLinkInfo
    'Public Function Contains(ByVal key As String) As Boolean
    '      包含此Key返回True
    'Public Sub Remove(ByVal key As String)
    '      移除指定的Key

    Default Public Property Item(ByVal key As String) As clsTableLinkInfo
        Get
            ' The cast cannot fail, since OnValidate admits only clsTableLinkInfo values; a
            ' missing key gives Nothing.
            Return CType(Dictionary.Item(key), clsTableLinkInfo)
        End Get
        Set(ByVal Value As clsTableLinkInfo)
            ' Goes through OnValidate and then OnSet. If either hook throws, the dictionary keeps
            ' its previous value for the key.
            Dictionary.Item(key) = Value
        End Set
    End Property

    Public ReadOnly Property Keys() As System.Collections.ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property

    Public ReadOnly Property Values() As System.Collections.ICollection
        Get
            ' This is not a copy; it tracks later changes to the dictionary.
            Return Dictionary.Values
        End Get
    End Property

    Protected Overrides Sub OnInsert(ByVal key As Object, ByVal value As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
        If Not TypeOf value Is clsTableLinkInfo Then
            Throw New ArgumentException("Wrong type: value must be clsTableLinkInfo", "value")
        End If
    End Sub

    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)
        ' Reached only for a key the dictionary holds, so removing a missing key is a silent
        ' no-op.
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
    End Sub

    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
        If Not TypeOf newValue Is clsTableLinkInfo Then
            Throw New ArgumentException("Wrong type: value must be clsTableLinkInfo", "newValue")
        End If
    End Sub

    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
        If Not TypeOf value Is clsTableLinkInfo Then
            ' Nothing fails the TypeOf test, so a Nothing value is refused like any other wrong
            ' type.
            Throw New ArgumentException("Wrong type: value must be clsTableLinkInfo", "value")
        End If
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Dictionary.Clear()
    End Sub

    Public Sub Add(ByVal key As String, ByVal value As clsTableLinkInfo)
        ' Raises ArgumentException if the key already exists; the indexer setter replaces instead.
        Dictionary.Add(key, value)
    End Sub

    Public Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)
    End Function

    Public Sub Remove(ByVal key As String)
        Dictionary.Remove(key)
    End Sub

End Class
