Option Explicit On

''' <summary>
''' Holds the names of the clients a web service accepts.
''' </summary>
Public Class clsClientDictionary
    Inherits DictionaryBase

End Class
