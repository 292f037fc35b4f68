' **************************************************************************
'	Stand-in for Oracle.DataAccess.Client.OracleConnection and OracleCommand
'	(ODP.NET, not available). No Oracle server can be had, so a connection
'	cannot be opened; opening one says so.
' **************************************************************************

Public Class OracleConnection

    Public Sub New(ByVal strConnectionString As String)
    End Sub

    Public Sub Open()
        Throw New NotSupportedException("No Oracle server is available.")
    End Sub

    Public Sub Close()
    End Sub

End Class

Public Class OracleCommand

    Public Sub New(ByVal strSQL As String, ByVal objConnection As OracleConnection)
    End Sub

    Public Function ExecuteReader() As IDataReader
        Throw New NotSupportedException("No Oracle server is available.")
    End Function

End Class
