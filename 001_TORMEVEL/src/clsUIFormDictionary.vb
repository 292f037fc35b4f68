Option Explicit On

''' <summary>
''' Holds clsUIForm objects under String keys.
''' </summary>
Public Class clsUIFormDictionary
    Inherits DictionaryBase

End Class
