Option Explicit On

''' <summary>
''' Holds clsStoredProcedure objects under String keys.
''' </summary>
Public Class clsStoredProcedureDictionary
    Inherits DictionaryBase

End Class
