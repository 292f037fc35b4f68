' **************************************************************************
'	Stand-in for Oracle.DataAccess.Client.OracleConnection and OracleCommand
'	(ODP.NET, not available). A connection "Data Source=<TNS name>;User
'	Id=<user>;Password=<password>" opens the MariaDB database of that name
'	(through the socket ORACLESTANDIN_SOCKET, by default the SQL Server
'	stand-in's /tmp/tormevel-sqlserver/mariadb.sock) as that user, in
'	sql_mode=ORACLE, which takes Oracle's VARCHAR2 and NUMBER types, ||, DUAL
'	and "quoted" names itself. Statements go as they are, but for one form:
'	  ALTER TABLE t RENAME TO n    ->  RENAME TABLE t TO n
' **************************************************************************

Public Class OracleConnection
    Implements IDisposable

    Private ReadOnly m_objConnection As MySqlConnection

    Public Sub New(ByVal strConnectionString As String)
        Dim objOracle As New Common.DbConnectionStringBuilder With {.ConnectionString = strConnectionString}
        Dim objBuilder As New MySqlConnectionStringBuilder With {
            .Server = If(Environment.GetEnvironmentVariable("ORACLESTANDIN_SOCKET"), "/tmp/tormevel-sqlserver/mariadb.sock"),
            .ConnectionProtocol = MySqlConnectionProtocol.UnixSocket,
            .Database = Value(objOracle, "Data Source"),
            .UserID = Value(objOracle, "User Id"),
            .Password = Value(objOracle, "Password"),
            .AllowUserVariables = True}
        m_objConnection = New MySqlConnection(objBuilder.ConnectionString)
    End Sub

    Private Shared Function Value(ByVal objBuilder As Common.DbConnectionStringBuilder, ByVal strKey As String) As String
        Dim objValue As Object = Nothing
        Return If(objBuilder.TryGetValue(strKey, objValue), CStr(objValue), "")
    End Function

    Friend ReadOnly Property Connection As MySqlConnection
        Get
            Return m_objConnection
        End Get
    End Property

    Public Sub Open()
        m_objConnection.Open()
        Using objCommand As New MySqlCommand("SET SESSION sql_mode = 'ORACLE'", m_objConnection)
            objCommand.ExecuteNonQuery()
        End Using
    End Sub

    Public Function BeginTransaction() As OracleTransaction
        Return New OracleTransaction(m_objConnection.BeginTransaction())
    End Function

    Public Sub Close()
        m_objConnection.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objConnection.Dispose()
    End Sub

End Class

Public Class OracleCommand

    Private ReadOnly m_objCommand As MySqlCommand

    Public Sub New(ByVal strSQL As String, ByVal objConnection As OracleConnection)
        m_objCommand = New MySqlCommand(Rewrite(strSQL), objConnection.Connection)
    End Sub

    Public Sub New(ByVal strSQL As String, ByVal objConnection As OracleConnection, ByVal objTransaction As OracleTransaction)
        Me.New(strSQL, objConnection)
        m_objCommand.Transaction = objTransaction.Transaction
    End Sub

    Private Shared ReadOnly m_objRenameTable As New Text.RegularExpressions.Regex("^\s*ALTER\s+TABLE\s+(\S+)\s+RENAME\s+TO\s+(\S+)\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase)

    Private Shared Function Rewrite(ByVal strSQL As String) As String
        Return m_objRenameTable.Replace(strSQL, "RENAME TABLE $1 TO $2")
    End Function

    ''' <summary>The command's bind values, named as the statement names them (@name).</summary>
    Public ReadOnly Property Parameters As New OracleParameterCollection(Me)

    Friend ReadOnly Property Command As MySqlCommand
        Get
            Return m_objCommand
        End Get
    End Property

    Public Function ExecuteReader() As IDataReader
        Return m_objCommand.ExecuteReader()
    End Function

    Public Function ExecuteNonQuery() As Integer
        Return m_objCommand.ExecuteNonQuery()
    End Function

    Public Function ExecuteScalar() As Object
        Return m_objCommand.ExecuteScalar()
    End Function

End Class

Public Class OracleParameterCollection

    Private ReadOnly m_objOwner As OracleCommand

    Friend Sub New(ByVal objOwner As OracleCommand)
        m_objOwner = objOwner
    End Sub

    Public Sub Add(ByVal strName As String, ByVal objValue As Object)
        m_objOwner.Command.Parameters.AddWithValue(strName, objValue)
    End Sub

End Class
