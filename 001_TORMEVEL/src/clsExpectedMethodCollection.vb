Option Explicit On

''' <summary>
''' The methods a page expects to offer, as clsExpectedMethod objects.
''' </summary>
Public Class clsExpectedMethodCollection
    Inherits CollectionBase

End Class
