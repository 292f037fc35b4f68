' Holds clsAutoNumberFormatMultipleSequence objects keyed by string, wrapping DictionaryBase's
' Hashtable in a typed indexer, Add, Contains and Remove, plus Keys and Values views. Because the
' hooks are empty, every write goes straight to the table without validation.
Option Strict On
Option Explicit On 

Imports System.Collections

Public Class clsAutoNumberFormatMultipleSequenceDictionary
  Inherits DictionaryBase

#Region "Properties"

  Default Public Property Item(ByVal key As String) As clsAutoNumberFormatMultipleSequence
    Get
      ' Missing keys return Nothing. A value of another type can get in through the untyped
      ' IDictionary interface, because OnValidate is empty, and it makes this cast throw
      ' InvalidCastException.
      Return CType(Dictionary.Item(key), clsAutoNumberFormatMultipleSequence)
    End Get
    Set(ByVal Value As clsAutoNumberFormatMultipleSequence)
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
#End Region

  ' Extra methods
  Public Sub Add(ByVal key As String, ByVal value As clsAutoNumberFormatMultipleSequence)
    ' A duplicate key or a Nothing key makes the Hashtable throw.
    Dictionary.Add(key, value)
  End Sub

  Public Function Contains(ByVal key As String) As Boolean
    Return Dictionary.Contains(key)
  End Function

  Public Sub Remove(ByVal key As String)
    Dictionary.Remove(key)
  End Sub

End Class
