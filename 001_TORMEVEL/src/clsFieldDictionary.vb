' Holds clsField objects keyed by name, plus lookups by numeric ID and for the identity field that
' scan every value. The string indexer, Contains and Remove use InnerHashtable and skip
' DictionaryBase's hooks, while Add and the Keys and Values views go through Dictionary. Because
' every hook is empty, both paths act alike.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections

Public Class clsFieldDictionary
  Inherits DictionaryBase
  Implements IDisposable

#Region "Properties"

  Default Public Property Item(ByVal key As String) As clsField
    Get
      Return CType(InnerHashtable.Item(key), clsField)
    End Get
    Set(ByVal Value As clsField)
      InnerHashtable.Item(key) = Value
    End Set
  End Property
#End Region

#Region "Class Interface Implementation"
  ' KeyCollection and ValueCollection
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
  Public Sub Add(ByVal key As String, ByVal value As clsField)
    Dictionary.Add(key, value)
  End Sub

    Public Sub Add(ByVal value As clsField)
        ' Keys by the field's Name, so two fields with the same name cannot both be added. A
        ' Nothing value throws before anything is stored.
        Dictionary.Add(value.Name, value)
    End Sub

    ''' <summary>The field with the given ID, or Nothing.</summary>
    Default Public ReadOnly Property Item(ByVal intID As Integer) As clsField
        Get
            For Each objField As clsField In Dictionary.Values
                ' Hashtable order is not defined, so when two fields share an ID, which one is
                ' returned is not fixed.
                If objField.ID = intID Then Return objField
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>The table's identity field, or Nothing.</summary>
    Public Function GetIdentityField() As clsField
        For Each objField As clsField In Dictionary.Values
            If objField.IsIdentityField Then Return objField
        Next
        Return Nothing
    End Function

    ''' <summary>For Each over the dictionary yields its clsField values.</summary>
    Public Shadows Function GetEnumerator() As IEnumerator
        ' This shadows rather than overrides, so only a variable typed as clsFieldDictionary gets
        ' it. Through a DictionaryBase or IEnumerable reference, enumeration yields
        ' DictionaryEntry items instead of fields.
        Return Dictionary.Values.GetEnumerator()
    End Function

    Public Function Contains(ByVal key As String) As Boolean
    Return InnerHashtable.ContainsKey(key)
  End Function

  Public Sub Remove(ByVal key As String)
    InnerHashtable.Remove(key)
  End Sub

End Class
