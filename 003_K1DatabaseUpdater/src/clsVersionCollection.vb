''' <summary>
''' Ordered list of version updates. The hooks throw ArgumentException for any item that is not a
''' clsUpdateToVersionBase.
''' </summary>
Public Class clsVersionCollection
    Inherits CollectionBase


    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal index As Int32) As clsUpdateToVersionBase
        Get
            ' An index below 0 or at or above Count throws ArgumentOutOfRangeException.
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
        ' Returns the zero-based position the item was stored at.
        Return (MyBase.InnerList.Add(value))
    End Function

    Public Overloads Sub Insert(ByVal index As Int32, ByVal value As clsUpdateToVersionBase)
        ' The index may equal Count to append. A larger index throws ArgumentOutOfRangeException.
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

    Public Overloads Sub CopyTo(ByVal array() As clsUpdateToVersionBase, ByVal index As Int32)
        MyBase.InnerList.CopyTo(array, index)
    End Sub
End Class
