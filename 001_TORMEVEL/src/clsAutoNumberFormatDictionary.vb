' Maps string keys to clsAutoNumberFormat objects over DictionaryBase's Hashtable, with a typed
' indexer, Add, Contains, Remove and Keys and Values views. Its four change hooks do nothing, so
' entries pass through unchecked.
Option Strict On
Option Explicit On 

Imports System.Collections

Public Class clsAutoNumberFormatDictionary
  Inherits DictionaryBase

#Region "Properties"

  Default Public Property Item(ByVal key As String) As clsAutoNumberFormat
    Get
      Return CType(Dictionary.Item(key), clsAutoNumberFormat)
    End Get
    Set(ByVal Value As clsAutoNumberFormat)
      ' Setting a key that does not exist adds it; an existing key has its value replaced.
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

  ''' <summary>
  ''' Values come out in the Hashtable's own order, which is not the order of insertion.
  ''' </summary>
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
  Public Sub Add(ByVal key As String, ByVal value As clsAutoNumberFormat)
    Dictionary.Add(key, value)
  End Sub

  Public Function Contains(ByVal key As String) As Boolean
    Return Dictionary.Contains(key)
  End Function

  Public Sub Remove(ByVal key As String)
    ' Removing a key that is not present does nothing.
    Dictionary.Remove(key)
  End Sub

End Class
