' Keeps an ordered list of clsHistoryTable objects addressed by position. Its typed members pass
' straight to the base list, and the CollectionBase hooks reject any value of another type before
' it is stored or replaced.
Imports System
Imports System.Collections 

Public Class clsHistoryTableCollection : Inherits CollectionBase

    Default Public Property Item(ByVal index As Integer) As clsHistoryTable
        Get
            ' An index below 0, or at or beyond Count, throws ArgumentOutOfRangeException.
            Return CType(List.Item(index), clsHistoryTable)
        End Get
        Set(ByVal Value As clsHistoryTable)
            List.Item(index) = Value
        End Set
    End Property

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
        If Not TypeOf value Is clsHistoryTable Then
            Throw New ArgumentException("Wrong type: value must be Table", "value")
        End If
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, _
                                  ByVal oldValue As Object, ByVal newValue As Object)
        If Not TypeOf newValue Is clsHistoryTable Then
            Throw New ArgumentException("Wrong type: value must be Table", "newValue")
        End If
    End Sub

    Protected Overrides Sub OnValidate(ByVal value As Object)
        ' OnValidate runs for Add, Insert, Remove and indexer assignment. Nothing is not a
        ' clsHistoryTable, so a null entry is refused with ArgumentException.
        If Not TypeOf value Is clsHistoryTable Then
            Throw New ArgumentException("Wrong type: value must be Table", "value")
        End If
    End Sub

    Public Function Add(ByVal value As clsHistoryTable) As Integer
        Return List.Add(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As clsHistoryTable)
        List.Insert(index, value)
    End Sub

    Public Function IndexOf(ByVal value As clsHistoryTable) As Integer
        Return List.IndexOf(value)
    End Function

    Public Function Contains(ByVal value As clsHistoryTable) As Boolean
        Return List.Contains(value)
    End Function

    Public Sub Remove(ByVal value As clsHistoryTable)
        ' The base list throws ArgumentException when the value is not in the list; it does not
        ' ignore it.
        List.Remove(value)
    End Sub

    Public Overloads Sub CopyTo(ByVal array() As clsHistoryTable, ByVal index As Integer)
        List.CopyTo(array, index)
    End Sub

End Class
