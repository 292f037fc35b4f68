' Keeps clsFilter objects in an ordered list on top of CollectionBase, with typed members for
' indexing, adding, inserting, searching, removing and copying out. Its hooks and Dispose are
' empty, so nothing is checked and disposal leaves the filters in place.
Option Strict On
Option Explicit On

Public Class clsFilterCollection
  Inherits CollectionBase
  Implements IDisposable

  Default Public Property Item(ByVal index As Integer) As clsFilter
    Get
      Return CType(Me.List.Item(index), clsFilter)
    End Get
    Set(ByVal Value As clsFilter)
      Me.List.Item(index) = Value
    End Set
  End Property

  Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
  End Sub

  Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
  End Sub

  Protected Overrides Sub OnValidate(ByVal value As Object)
  End Sub
  Public Overridable Sub Dispose() Implements IDisposable.Dispose

  End Sub
  Public Function Add(ByVal value As clsFilter) As Integer
    Return Me.List.Add(value)
  End Function

  Public Sub Insert(ByVal index As Integer, ByVal value As clsFilter)
    ' The index may equal Count, which appends. Anything below zero or above Count throws
    ' ArgumentOutOfRangeException.
    Me.List.Insert(index, value)
  End Sub

  Public Function IndexOf(ByVal value As clsFilter) As Integer
    Return Me.List.IndexOf(value)
  End Function

  Public Function Contains(ByVal value As clsFilter) As Boolean
    Return Me.List.Contains(value)
  End Function

  Public Sub Remove(ByVal value As clsFilter)
    Me.List.Remove(value)
  End Sub

  Public Sub CopyTo(ByVal array As clsFilter(), ByVal index As Integer)
    ' The array needs room for all filters from index onward, or the copy throws.
    Me.List.CopyTo(array, index)
  End Sub

End Class
