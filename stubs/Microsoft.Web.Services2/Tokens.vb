' **************************************************************************
'	Stand-in for WSE 2.0 (Microsoft.Web.Services2, not available): security
'	tokens. A UsernameToken carries a user name; the password itself is not
'	sent, only a digest of it with the token's nonce and creation time. The
'	server's UsernameTokenManager gives the password of the user, from which
'	the digest is made again and compared.
' **************************************************************************
Namespace Security.Tokens

    Public MustInherit Class SecurityToken

        Public Property Id As String = "SecurityToken-" & Guid.NewGuid.ToString

    End Class

    Public Class UsernameToken
        Inherits SecurityToken

        ''' <summary>A token for a client to send: a new nonce and creation time are taken for each message.</summary>
        Public Sub New(ByVal strUsername As String, ByVal strPassword As String)
            Me.Username = strUsername
            Me.Password = strPassword
        End Sub

        ''' <summary>A token read from a request's header.</summary>
        Friend Sub New(ByVal strUsername As String, ByVal arrNonce() As Byte, ByVal dtCreated As DateTime, ByVal strPasswordDigest As String)
            Me.Username = strUsername
            Me.Nonce = arrNonce
            Me.Created = dtCreated
            Me.PasswordDigest = strPasswordDigest
        End Sub

        Public ReadOnly Property Username As String

        ''' <summary>The client's password; on the server the one its UsernameTokenManager gave.</summary>
        Public Property Password As String

        Public Property Nonce As Byte()

        Public Property Created As DateTime

        Friend Property PasswordDigest As String

    End Class

    ''' <summary>Looks up the password for a username token's user.</summary>
    Public MustInherit Class UsernameTokenManager

        ''' <summary>The password of the token's user; Nothing when the user is unknown.</summary>
        Protected Overridable Function AuthenticateToken(ByVal objToken As UsernameToken) As String
            Return Nothing
        End Function

        ''' <summary>
        ''' Makes the digest again from the password AuthenticateToken gives and refuses the token
        ''' when it differs; the password is kept on the token for checking its signatures.
        ''' </summary>
        Friend Sub VerifyToken(ByVal objToken As UsernameToken)
            Dim strPassword As String = AuthenticateToken(objToken)
            If strPassword Is Nothing OrElse SecurityHeader.PasswordDigest(objToken.Nonce, objToken.Created, strPassword) <> objToken.PasswordDigest Then
                Throw New SoapException("The security token could not be authenticated or authorized.", SoapException.ClientFaultCode)
            End If
            objToken.Password = strPassword
        End Sub

    End Class

End Namespace
