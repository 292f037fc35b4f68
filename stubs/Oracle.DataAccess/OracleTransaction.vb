' **************************************************************************
'	Stand-in for Oracle.DataAccess.Client.OracleTransaction (ODP.NET, not
'	available): the transaction of a stand-in OracleConnection on MariaDB.
' **************************************************************************

Public Class OracleTransaction
    Implements IDbTransaction

    Friend ReadOnly Transaction As MySqlConnector.MySqlTransaction

    Friend Sub New(ByVal objTransaction As MySqlConnector.MySqlTransaction)
        Transaction = objTransaction
    End Sub

    Public ReadOnly Property Connection() As IDbConnection Implements IDbTransaction.Connection
        Get
            ' Gives the underlying MySqlConnection, not an OracleConnection as ODP.NET does.
            Return Transaction.Connection
        End Get
    End Property

    Public ReadOnly Property IsolationLevel() As IsolationLevel Implements IDbTransaction.IsolationLevel
        Get
            Return Transaction.IsolationLevel
        End Get
    End Property

    Public Sub Commit() Implements IDbTransaction.Commit
        Transaction.Commit()
    End Sub

    Public Sub Rollback() Implements IDbTransaction.Rollback
        Transaction.Rollback()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Transaction.Dispose()
    End Sub

End Class
