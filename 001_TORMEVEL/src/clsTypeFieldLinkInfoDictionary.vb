Option Explicit On

''' <summary>
''' Holds the type field link infos under String keys.
''' </summary>
Public Class clsTypeFieldLinkInfoDictionary
    Inherits DictionaryBase

End Class
