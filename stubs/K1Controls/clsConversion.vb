' **************************************************************************
'	Stand-in for K1Controls.clsConversion (K1Controls library, not available):
'	null-safe conversions of database and state values.
' **************************************************************************
Public Module clsConversion

    Private Function IsEmpty(ByVal objValue As Object) As Boolean
        Return objValue Is Nothing OrElse TypeOf objValue Is DBNull
    End Function

    Public Function blnConvToBoo(ByVal objValue As Object) As Boolean
        If IsEmpty(objValue) Then Return False
        Return CBool(objValue)
    End Function

    Public Function intConvToInt(ByVal objValue As Object) As Integer
        If IsEmpty(objValue) OrElse Not IsNumeric(objValue) Then Return 0
        Return CInt(objValue)
    End Function

    Public Function strConvToStr(ByVal objValue As Object) As String
        If IsEmpty(objValue) Then Return ""
        Return CStr(objValue)
    End Function

End Module
