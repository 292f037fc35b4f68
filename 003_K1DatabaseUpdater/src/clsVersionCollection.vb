''' <summary>
''' A typed list of version updates built on CollectionBase, kept in the order the updates were
''' added. Each query takes the database's current version. GetUpdates keeps the updates with a
''' higher DbVersion. GetConflictingVersions narrows those to clsVersionUpdate items that carry
''' table updates. GetConflictingIndex finds the position where the newer updates begin. GetStrings
''' returns one version's rename table. The On* hooks reject other types only for changes made
''' through the base IList members; Add, Insert, Remove and the Item setter use InnerList directly
''' and skip them.
''' </summary>
Public Class clsVersionCollection
    Inherits CollectionBase


    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal index As Int32) As clsUpdateToVersionBase
        Get
            Return CType(MyBase.InnerList(index), clsUpdateToVersionBase)
        End Get

        Set(ByVal Value As clsUpdateToVersionBase)
            MyBase.InnerList.Item(index) = Value
        End Set
    End Property


    Protected Overrides Sub OnInsert(ByVal index As Int32, ByVal value As Object)
        If Not TypeOf value Is clsUpdateToVersionBase Then
            Throw New ArgumentException("Value must be of type clsSearchBase.", "value")
        End If
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Int32, ByVal oldValue As Object, ByVal newValue As Object)
        If Not TypeOf newValue Is clsUpdateToVersionBase Then
            Throw New ArgumentException("Value must be of type clsSearchBase.", "newValue")
        End If
    End Sub

    Protected Overrides Sub OnValidate(ByVal value As Object)
        If Not TypeOf value Is clsUpdateToVersionBase Then
            Throw New ArgumentException("Value must be of type clsSearchBase.")
        End If
    End Sub

    Public Overloads Function Add(ByVal value As clsUpdateToVersionBase) As Int32
        Return (MyBase.InnerList.Add(value))
    End Function

    Public Overloads Sub Insert(ByVal index As Int32, ByVal value As clsUpdateToVersionBase)
        MyBase.InnerList.Insert(index, value)
    End Sub

    Public Overloads Function IndexOf(ByVal value As clsUpdateToVersionBase) As Int32
        Return (MyBase.InnerList.IndexOf(value))
    End Function

    Public Overloads Function Contains(ByVal value As clsUpdateToVersionBase) As Boolean
        Return (MyBase.InnerList.Contains(value))
    End Function

    Public Overloads Sub Remove(ByVal value As clsUpdateToVersionBase)
        MyBase.InnerList.Remove(value)
    End Sub

    ''' <summary>The updates after the database's version, in version order.</summary>
    Public Function GetUpdates(ByVal intDBVersion As Integer) As ArrayList
        Dim colUpdates As New ArrayList
        For Each objUpdate As clsUpdateToVersionBase In MyBase.InnerList
            ' The comparison is strictly greater. Example: with DbVersions 3, 4 and 5 and
            ' intDBVersion 4, only the version 5 update is returned; the update equal to the
            ' database version is left out.
            If objUpdate.DbVersion > intDBVersion Then colUpdates.Add(objUpdate)
        Next
        Return colUpdates
    End Function

    ''' <summary>The updates after the database's version that touch tables (and so may meet conflicts).</summary>
    Public Function GetConflictingVersions(ByVal intDBVersion As Integer) As ArrayList
        Dim colUpdates As New ArrayList
        ' OfType drops updates that are not clsVersionUpdate, so the loop's cast cannot fail.
        ' Updates whose Updates list is empty are skipped.
        For Each objUpdate As clsVersionUpdate In GetUpdates(intDBVersion).OfType(Of clsVersionUpdate)()
            If objUpdate.Updates.Count > 0 Then colUpdates.Add(objUpdate)
        Next
        Return colUpdates
    End Function

    ''' <summary>The position of the first update after the database's version.</summary>
    Public Function GetConflictingIndex(ByVal intDBVersion As Integer) As Integer
        ' Example: with DbVersions 3, 4 and 5 and intDBVersion 4, the result is 2. The result
        ' marks where pending updates start only if the items were added in ascending DbVersion
        ' order.
        For intLoop As Integer = 0 To Count - 1
            If Item(intLoop).DbVersion > intDBVersion Then Return intLoop
        Next
        ' Count means no update is newer than the database, and the value still works as an
        ' exclusive end index.
        Return Count
    End Function

    ''' <summary>The new names of the conflicting tables of a version (old name to new name).</summary>
    Public Function GetStrings(ByVal intVersion As Integer) As Hashtable
        For Each objUpdate As clsVersionUpdate In MyBase.InnerList.OfType(Of clsVersionUpdate)()
            ' This matches on Version, not DbVersion. If two updates share a version, the first
            ' one wins. When none matches, the function returns Nothing, which callers must allow
            ' for.
            If objUpdate.Version = intVersion Then Return objUpdate.Strings
        Next
        Return Nothing
    End Function

    Public Overloads Sub CopyTo(ByVal array() As clsUpdateToVersionBase, ByVal index As Int32)
        MyBase.InnerList.CopyTo(array, index)
    End Sub
End Class
