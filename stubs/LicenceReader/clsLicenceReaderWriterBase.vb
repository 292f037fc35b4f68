' **************************************************************************
'	Stand-in for the licence-file reader (clsLicenceReaderWriterBase), which
'	cannot be had: it reads no licence file and refuses every licence it is
'	asked to validate, saying so in the message it hands back.
' **************************************************************************
Public Class clsLicenceReaderWriterBase

    Public Const cstrNO_LICENCE_READER As String = "No licence can be read on this server: the licence reader is not installed."

    ''' <summary>Would read strLicenceFile and hold the licence of strApplicationVariable; refuses.</summary>
    Public Shared Function ValidateLicence(ByVal strLicenceFile As String, ByVal strApplicationVariable As String, ByRef strErrorMessage As String) As Boolean
        strErrorMessage = cstrNO_LICENCE_READER
        Return False
    End Function

    ''' <summary>Would give the number of mailboxes the licence of strApplicationVariable allows; refuses.</summary>
    Public Shared Function CheckLicenceMailboxes(ByVal strApplicationVariable As String, ByRef intNumberOfMailBoxes As Integer, ByRef strErrorMessage As String) As Boolean
        intNumberOfMailBoxes = 0
        strErrorMessage = cstrNO_LICENCE_READER
        Return False
    End Function

End Class
