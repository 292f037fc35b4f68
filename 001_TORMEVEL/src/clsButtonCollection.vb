' Keeps clsButton objects in order in CollectionBase's list, exposing typed indexing, adding,
' inserting, searching, removing and copying. The overridden hooks are empty, so any value is
' accepted.
Option Strict Off
Option Explicit On 

Public Class clsButtonCollection
  Inherits CollectionBase

  Default Public Property Item(ByVal index As Integer) As clsButton
    Get
      Return CType(Me.List.Item(index), clsButton)
    End Get
    Set(ByVal Value As clsButton)
      Me.List.Item(index) = Value
    End Set
  End Property

  Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
  End Sub

  Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
  End Sub

  Protected Overrides Sub OnValidate(ByVal value As Object)
  End Sub

  Public Function Add(ByVal value As clsButton) As Integer
    ' Returns the position the button was stored at, which equals the count before the add.
    Return Me.List.Add(value)
  End Function

  Public Sub Insert(ByVal index As Integer, ByVal value As clsButton)
    Me.List.Insert(index, value)
  End Sub

  Public Function IndexOf(ByVal value As clsButton) As Integer
    ' Returns -1 when the button is not in the list.
    Return Me.List.IndexOf(value)
  End Function

  Public Function Contains(ByVal value As clsButton) As Boolean
    Return Me.List.Contains(value)
  End Function

  Public Sub Remove(ByVal value As clsButton)
    ' Throws ArgumentException when the button is not in the list.
    Me.List.Remove(value)
  End Sub

  Public Sub CopyTo(ByVal array As clsButton(), ByVal index As Integer)
    Me.List.CopyTo(array, index)
  End Sub

End Class
