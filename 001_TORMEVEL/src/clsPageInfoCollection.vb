' Holds clsPageInfo objects in an ordered list addressed by position. Each typed member delegates
' to the base list, and the CollectionBase hooks refuse values of any other type.
Imports System
Imports System.Collections 

Public Class clsPageInfoCollection : Inherits CollectionBase

    Default Public Property Item(ByVal index As Integer) As clsPageInfo
        Get
            Return CType(List.Item(index), clsPageInfo)
        End Get
        Set(ByVal Value As clsPageInfo)
            List.Item(index) = Value
        End Set
    End Property

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
        If Not TypeOf value Is clsPageInfo Then
            Throw New ArgumentException("Wrong type: value must be Table", "value")
        End If
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, _
                                  ByVal oldValue As Object, ByVal newValue As Object)
        If Not TypeOf newValue Is clsPageInfo Then
            Throw New ArgumentException("Wrong type: value must be Table", "newValue")
        End If
    End Sub

    Protected Overrides Sub OnValidate(ByVal value As Object)
        ' Called before Add, Insert, Remove and indexer assignment. A Nothing or wrongly typed
        ' value throws ArgumentException and leaves the list unchanged.
        If Not TypeOf value Is clsPageInfo Then
            Throw New ArgumentException("Wrong type: value must be Table", "value")
        End If
    End Sub

    Public Function Add(ByVal value As clsPageInfo) As Integer
        Return List.Add(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As clsPageInfo)
        ' An index equal to Count appends. A negative index, or one beyond Count, throws
        ' ArgumentOutOfRangeException.
        List.Insert(index, value)
    End Sub

    Public Function IndexOf(ByVal value As clsPageInfo) As Integer
        Return List.IndexOf(value)
    End Function

    Public Function Contains(ByVal value As clsPageInfo) As Boolean
        ' Matching goes through each item's Equals method.
        Return List.Contains(value)
    End Function

    Public Sub Remove(ByVal value As clsPageInfo)
        List.Remove(value)
    End Sub

    Public Overloads Sub CopyTo(ByVal array() As clsPageInfo, ByVal index As Integer)
        ' Throws if array is Nothing or lacks room from index onward for Count items.
        List.CopyTo(array, index)
    End Sub

End Class
