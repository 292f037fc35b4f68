' **************************************************************************
'	Stand-in for K1Controls.clsSharedConstants (K1Controls library, not
'	available): the character tests and number padding of auto-numbers.
' **************************************************************************
Public Module clsSharedConstants

    ''' <summary>Left-pads a number with zeros to intLength characters.</summary>
    Public Function PadNumber(ByVal strValue As String, Optional ByVal intLength As Integer = 2) As String
        Return strValue.PadLeft(intLength, "0"c)
    End Function

    Public Function IsLetter(ByVal strValue As String) As Boolean
        Return strValue.Length > 0 AndAlso Char.IsLetter(strValue, 0)
    End Function

    Public Function IsNumber(ByVal strValue As String) As Boolean
        Return strValue.Length > 0 AndAlso Char.IsDigit(strValue, 0)
    End Function

End Module
