Option Explicit On

''' <summary>
''' Helpers for the identifiers shown on record pages.
''' </summary>
Public Module Utility

    ''' <summary>
    ''' An identifier of a linked record: the upper-cased table prefix followed by the record's
    ''' value left-padded with strFill to seven characters, such as "TBL0000123".
    ''' </summary>
    Public Function ConstructUniqueId(ByVal strPrefix As String, ByVal strValue As String, ByVal strFill As String) As String
        Return strPrefix.ToUpper & strValue.PadLeft(7, strFill.Chars(0))
    End Function

End Module
