' Stores clsAutoFill objects under string keys in the Hashtable that DictionaryBase keeps. It
' gives typed access through the indexer, Add, Contains and Remove, and Keys and Values views of
' the same table. The insert, remove, set and validate hooks are all empty, so no entry is checked
' or rejected here.
Option Strict On
Option Explicit On 

Imports System.Collections

Public Class clsAutoFillDictionary
  Inherits DictionaryBase
  Implements IDisposable

#Region "Properties"

  Default Public Property Item(ByVal key As String) As clsAutoFill
    Get
      ' An absent key yields Nothing rather than an exception.
      Return CType(Dictionary.Item(key), clsAutoFill)
    End Get
    Set(ByVal Value As clsAutoFill)
      Dictionary.Item(key) = Value
    End Set
  End Property
#End Region

#Region "Class Interface Implementation"
  ' KeyCollection and ValueCollection properties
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

  ' OnInsert, OnRemove, OnSet, OnValidate methods
  Protected Overrides Sub OnInsert(ByVal key As Object, ByVal value As Object)
  End Sub

  Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)
  End Sub

  Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
  End Sub

  Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
  End Sub
  Public Overridable Sub Dispose() Implements IDisposable.Dispose

  End Sub
#End Region

  ' Extra methods
  Public Sub Add(ByVal key As String, ByVal value As clsAutoFill)
    ' Throws ArgumentException when the key already exists; use the indexer setter to replace a
    ' value instead.
    Dictionary.Add(key, value)
  End Sub

  Public Function Contains(ByVal key As String) As Boolean
    Return Dictionary.Contains(key)
  End Function

  Public Sub Remove(ByVal key As String)
    Dictionary.Remove(key)
  End Sub

End Class
