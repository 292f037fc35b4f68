' **************************************************************************
'	Stand-in for UtilityLibrary (not available): a value of the current
'	user's registry (Mono keeps it in files under ~/.mono/registry), and an
'	event log that writes to standard error.
' **************************************************************************
Public Class RegistryWrapper

    ''' <summary>The value strValueName of strRoot\strSubKey; objDefault when the key or value is absent.</summary>
    Public Shared Function GetRegistryKeyValue(ByVal strRoot As String, ByVal strSubKey As String, ByVal strValueName As String, ByVal objDefault As Object) As Object
        Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strRoot & "\" & strSubKey)
            If objKey Is Nothing Then Return objDefault
            Return objKey.GetValue(strValueName, objDefault)
        End Using
    End Function

End Class

Public Class EventLogUtility

    Public Shared Sub LogEvent(ByVal strMessage As String, ByVal eType As System.Diagnostics.EventLogEntryType)
        Console.Error.WriteLine(eType.ToString & ": " & strMessage)
    End Sub

End Class
