Option Explicit On

''' <summary>
''' The methods a page expects to offer, as clsExpectedMethod objects.
''' </summary>
Public Class clsExpectedMethodCollection
    Inherits CollectionBase

    Public Function Add(ByVal value As clsExpectedMethod) As Integer
        Return List.Add(value)
    End Function

End Class
