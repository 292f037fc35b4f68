Option Explicit On

''' <summary>
''' Holds the uploaded clsFileInfo objects of a session or page, one per field, keyed by the
''' field ID.
''' </summary>
Public Class clsFileInfoCollection
    Inherits DictionaryBase

    Default ReadOnly Property Item(ByVal strFieldID As String) As clsFileInfo
        Get
            Return DirectCast(Dictionary.Item(strFieldID), clsFileInfo)
        End Get
    End Property

    ReadOnly Property Values() As ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property

    ''' <summary>A field's newer file replaces the one it had.</summary>
    Sub Add(ByVal objFileInfo As clsFileInfo, ByVal strFieldID As String)
        Dictionary.Item(strFieldID) = objFileInfo
    End Sub

End Class
