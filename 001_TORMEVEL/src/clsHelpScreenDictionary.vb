Option Strict On
Option Explicit On 

Imports System.Collections

''' <summary>
''' Keyed collection of clsHelpScreen. The empty hooks do no checking on keys or values.
''' </summary>
Public Class clsHelpScreenDictionary
  Inherits DictionaryBase

#Region "Properties"

  Default Public Property Item(ByVal key As String) As clsHelpScreen
    Get
      ' An unknown key yields Nothing, so check the result before use.
      Return CType(Dictionary.Item(key), clsHelpScreen)
    End Get
    Set(ByVal Value As clsHelpScreen)
      ' An existing key is replaced, and an unknown key is added.
      Dictionary.Item(key) = Value
    End Set
  End Property
#End Region

#Region "Class Interface Implementation"
  ' KeyCollection and ValueCollection properties
  ReadOnly Property Keys() As ICollection
    Get
      ' Keys come back in hashtable order, not the order they were added.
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
  Public Sub Add(ByVal key As String, ByVal value As clsHelpScreen)
    ' Adding a key twice throws ArgumentException.
    Dictionary.Add(key, value)
  End Sub

  Public Function Contains(ByVal key As String) As Boolean
    Return Dictionary.Contains(key)
  End Function

  Public Sub Remove(ByVal key As String)
    ' No error if the key is absent.
    Dictionary.Remove(key)
  End Sub

    ''' <summary>
    ''' The help screen of a page address: screens are keyed by project and module, which are
    ''' the address's folder and its file name without extension ("/TORMEVEL/frmMask.aspx" is
    ''' "TORMEVEL" and "frmMask").
    ''' </summary>
    Function ItemByURL(ByVal strURL As String) As clsHelpScreen
        Dim arrParts() As String = strURL.Split("?"c)(0).Trim("/"c).Split("/"c)
        Dim strModule As String = System.IO.Path.GetFileNameWithoutExtension(arrParts(arrParts.Length - 1))
        Dim strProject As String = If(arrParts.Length > 1, arrParts(arrParts.Length - 2), "")
        Return DirectCast(Dictionary.Item(strProject & strModule), clsHelpScreen)
    End Function

End Class
