Option Explicit On
Option Strict On

Imports System
Imports Microsoft.Web.Services2.Security.Tokens
Imports System.Web
Imports TORMEVEL.WebService


Namespace WebService.Security
    '''<summary>
    ''' This class overrides UsernameTokenManager and implements
    ''' our password look up shared secrets: In the usernametoken
    ''' that is submitted (by DRM or TORMEVEL) we will recieve a Username.
    ''' On the WebService end, we accept know pre-obtain the password
    ''' for DRM and other clients using this web service.
    ''' Password for user is kept in accprofile. The client's username
    ''' and password will not appear directly in a Usernametoken to minimise
    ''' possible attack over unsecured networks. A hashcode and salt however
    ''' will appear in the token. Using the Username from the token, we
    ''' authenticate the request by recreating the hashcode and compare this
    ''' with the one in the token. The Nonce should ensure no replay attack.
    ''' </summary>
    Friend Class CustomUsernameTokenManager : Inherits UsernameTokenManager

        ''' <summary>
        ''' WSE 2.0 calls this with the incoming token and expects the password for its user name in
        ''' return. WSE then rebuilds the digest from that password and the token's nonce and
        ''' creation time, and compares it with the digest sent. The plain password never has to
        ''' travel in the token.
        ''' </summary>
        Protected Overrides Function AuthenticateToken(ByVal objUsernameToken As UsernameToken) As String
            ' Nothing for a user name no profile holds.
            Dim objDatabase As clsDatabaseBase = ObjectDBCommands.DB()
            Dim dtProfiles As DataTable = objDatabase.GetDataTableByValues("SELECT " & objDatabase.SQLWord(objDatabase.SystemField.cPASSWORD) & " FROM " & _
             objDatabase.SQLWord(objDatabase.SystemTable.cUSERPROFILE) & " WHERE " & objDatabase.SQLWord(objDatabase.SystemField.cUSERNAME) & " = " & _
             objDatabase.ParameterName("p0"), New Object() {objUsernameToken.Username})
            If dtProfiles.Rows.Count = 0 Then Return Nothing
            Return CStr(IfNull(dtProfiles.Rows(0)(0), Nothing))
        End Function

    End Class

End Namespace
