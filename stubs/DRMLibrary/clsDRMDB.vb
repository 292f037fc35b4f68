' **************************************************************************
'	Stand-in for DRMLibrary.clsDRMDB (not available): the DRM's view of a
'	TORMEVEL database, opened on its connection string. Only what the
'	database updater calls: its provider's security code.
' **************************************************************************
Public Class clsDRMDB

    Public Sub New(ByVal strConnectionString As String)
        ConnectionString = strConnectionString
        Provider = New clsDRMProvider
    End Sub

    Public ReadOnly Property ConnectionString As String

    Public ReadOnly Property Provider As clsDRMProvider

End Class

''' <summary>The database provider of a clsDRMDB.</summary>
Public Class clsDRMProvider

    ''' <summary>The security code a profile's connections carry: 1 for a registered user's profile, 0 for others.</summary>
    Public Function GetSecurityCode(ByVal blnIsRegisteredUser As Boolean) As Integer
        Return If(blnIsRegisteredUser, 1, 0)
    End Function

End Class
