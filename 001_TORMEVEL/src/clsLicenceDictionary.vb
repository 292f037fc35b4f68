' Maps string keys to clsLicence objects. The DictionaryBase hooks refuse non-string keys and
' non-clsLicence values, so every stored entry has those types. The typed Add, Contains, Remove
' and indexer pass straight to the underlying hashtable, and the class is visible only within its
' assembly.
Imports System.Collections 
Imports Microsoft.VisualBasic

Friend Class clsLicenceDictionary : Inherits DictionaryBase

    Default Public Property Item(ByVal key As String) As clsLicence
        Get
            ' A missing key gives Nothing, not an exception. A Nothing key throws
            ' ArgumentNullException.
            Return CType(Dictionary.Item(key), clsLicence)
        End Get
        Set(ByVal Value As clsLicence)
            ' Assigning to an absent key adds it, and assigning to an existing key replaces its
            ' value; Add refuses the second case.
            Dictionary.Item(key) = Value
        End Set
    End Property

    Public ReadOnly Property Keys() As System.Collections.ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property

    Public ReadOnly Property Values() As System.Collections.ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property

    Protected Overrides Sub OnInsert(ByVal key As Object, ByVal value As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
        If Not TypeOf value Is clsLicence Then
            Throw New ArgumentException("Wrong type: value must be clsLicence", "value")
        End If
    End Sub

    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
    End Sub

    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
        If Not TypeOf newValue Is clsLicence Then
            Throw New ArgumentException("Wrong type: value must be clsLicence", "newValue")
        End If
    End Sub

    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
        ' A Nothing value fails this check, so no entry can ever hold Nothing.
        If Not TypeOf value Is clsLicence Then
            Throw New ArgumentException("Wrong type: value must be clsLicence", "value")
        End If
    End Sub

    Public Sub Add(ByVal key As String, ByVal value As clsLicence)
        ' A key that is already present throws ArgumentException; use the indexer setter to
        ' replace an entry.
        Dictionary.Add(key, value)
    End Sub

    Public Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)
    End Function

    Public Sub Remove(ByVal key As String)
        Dictionary.Remove(key)
    End Sub

End Class
