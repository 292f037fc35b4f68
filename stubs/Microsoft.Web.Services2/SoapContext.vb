' **************************************************************************
'	Stand-in for WSE 2.0 (Microsoft.Web.Services2, not available): the SOAP
'	context, the username token and its manager, and attachments.
' **************************************************************************
Public Class SoapContext

End Class

Namespace Security.Tokens

    Public Class UsernameToken

        Public Property Username() As String

    End Class

    ''' <summary>Looks up the password for a username token's user.</summary>
    Public MustInherit Class UsernameTokenManager

        Protected Overridable Function AuthenticateToken(ByVal objToken As UsernameToken) As String
            Return Nothing
        End Function

    End Class

End Namespace

Namespace Attachments

    Public Class Attachment

        Public Property Stream() As System.IO.Stream

    End Class

End Namespace
