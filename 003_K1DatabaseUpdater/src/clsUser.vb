Namespace Global.TORMEVEL

    ''' <summary>
    ''' A TORMEVEL user the database updater signs in as, on the database the wizard's connection
    ''' step opened (gobjDatabase).
    ''' </summary>
    Public Class clsUser

        Private ReadOnly m_strConnectionString As String

        ''' <summary>The user strUser on the database strDatabase of the server strServer.</summary>
        Public Sub New(ByVal strUser As String, ByVal strUserName As String, ByVal strPassword As String, ByVal strDatabase As String, ByVal strServer As String)
            Dim objBuilder As New System.Data.Common.DbConnectionStringBuilder
            objBuilder.ConnectionString = gobjDatabase.ConnectionString
            objBuilder("Data Source") = strServer
            If strDatabase <> "" Then objBuilder("Initial Catalog") = strDatabase
            m_strConnectionString = objBuilder.ConnectionString
        End Sub

        ''' <summary>The connection to the user's database.</summary>
        Public ReadOnly Property ConnectionString() As String
            Get
                Return m_strConnectionString
            End Get
        End Property

        ''' <summary>
        ''' A support user is an administrator's profile that logs on with the name and password;
        ''' uidUserID gets the profile's unique identifier when it is one.
        ''' </summary>
        Public Shared Function IsValidSupportUser(ByRef uidUserID As Guid, ByVal strUserName As String, ByVal strPassword As String) As Boolean
            Dim objProfile As clsProfile = clsProfile.Login(strUserName, strPassword, gobjDatabase)
            If objProfile Is Nothing OrElse Not objProfile.IsAdministrator Then Return False
            Guid.TryParse(objProfile.UniqueIdentifier, uidUserID)
            Return True
        End Function

    End Class

    ''' <summary>The system administrator's sign-in: the server and database it reaches.</summary>
    Public Class clsSystemAdmin

        Private m_strServerName As String
        Private m_strDatabaseName As String

        ''' <summary>Signs in as the support user; fails when the name and password are not an administrator's.</summary>
        Public Sub New(ByVal strUserName As String, ByVal strPassword As String)
            If Not clsUser.IsValidSupportUser(Nothing, strUserName, strPassword) Then Throw New UnauthorizedAccessException("Invalid support user name and/or password.")
            gobjDatabase.GetDatabaseInfo(m_strServerName, m_strDatabaseName)
        End Sub

        Public ReadOnly Property ServerName() As String
            Get
                Return m_strServerName
            End Get
        End Property

        Public ReadOnly Property DatabaseName() As String
            Get
                Return m_strDatabaseName
            End Get
        End Property

    End Class

End Namespace
