' Maps string keys to clsLanguageString objects through DictionaryBase's Hashtable, offering a
' typed indexer, Add, Contains, Remove and Keys and Values views. Its change hooks are empty and
' Dispose does nothing, so the dictionary neither checks entries nor clears them when disposed.
Option Strict On
Option Explicit On 

Imports System.Collections

Public Class clsLanguageStringDictionary
  Inherits DictionaryBase
  Implements IDisposable
#Region "Properties"

  Default Public Property Item(ByVal key As String) As clsLanguageString
    Get
      ' Returns Nothing for a key that is not stored, so callers must test the result.
      Return CType(Dictionary.Item(key), clsLanguageString)
    End Get
    Set(ByVal Value As clsLanguageString)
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
  Public Sub Add(ByVal key As String, ByVal value As clsLanguageString)
    ' Fails with ArgumentException on a key already present, whereas the indexer setter
    ' overwrites.
    Dictionary.Add(key, value)
  End Sub

  Public Function Contains(ByVal key As String) As Boolean
    ' Looks at keys only; a matching stored value does not count.
    Return Dictionary.Contains(key)
  End Function

  Public Sub Remove(ByVal key As String)
    Dictionary.Remove(key)
  End Sub

End Class
