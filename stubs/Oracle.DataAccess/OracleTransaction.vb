' **************************************************************************
'	Stand-in for Oracle.DataAccess.Client.OracleTransaction (ODP.NET, not
'	available). No Oracle server can be had, so no transaction on one can be
'	begun; committing one says so.
' **************************************************************************

Public Class OracleTransaction
    Implements IDbTransaction

    Public ReadOnly Property Connection() As IDbConnection Implements IDbTransaction.Connection
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property IsolationLevel() As IsolationLevel Implements IDbTransaction.IsolationLevel
        Get
            Return IsolationLevel.Unspecified
        End Get
    End Property

    Public Sub Commit() Implements IDbTransaction.Commit
        Throw New NotSupportedException("No Oracle server is available.")
    End Sub

    Public Sub Rollback() Implements IDbTransaction.Rollback
        Throw New NotSupportedException("No Oracle server is available.")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
