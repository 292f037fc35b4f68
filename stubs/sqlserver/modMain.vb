' **************************************************************************
'	Stand-in for Microsoft SQL Server (stubs/sqlserver).
'	A TDS 7.x endpoint for System.Data.SqlClient on a loopback port. Each
'	client connection gets one MariaDB connection (sql_mode=MSSQL), which
'	does all the real work: schema, data, stored procedures, transactions.
'	Started by start.sh, which also starts MariaDB.
'	Arguments: --port N  --socket <MariaDB socket>  --database <default>
' **************************************************************************

Module modMain

    Public Property MariaDbSocket As String = "/tmp/tormevel-sqlserver/mariadb.sock"
    Public Property DefaultDatabase As String = "TORMEVEL"

    Public Sub Main(ByVal args() As String)
        Dim intPort As Integer = 1433
        For intLoop As Integer = 0 To args.Length - 2
            Select Case args(intLoop)
                Case "--port" : intPort = CInt(args(intLoop + 1))
                Case "--socket" : MariaDbSocket = args(intLoop + 1)
                Case "--database" : DefaultDatabase = args(intLoop + 1)
            End Select
        Next

        Dim objListener As New TcpListener(IPAddress.Loopback, intPort)
        objListener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & intPort.ToString)
        Do
            Dim objClient As TcpClient = objListener.AcceptTcpClient()
            Dim objThread As New Thread(Sub() RunSession(objClient))
            objThread.IsBackground = True
            objThread.Start()
        Loop
    End Sub

    Private Sub RunSession(ByVal objClient As TcpClient)
        Try
            Using objSession As New clsTdsSession(objClient)
                objSession.Run()
            End Using
        Catch ex As Exception
            Console.WriteLine("session ended: " & ex.Message)
        Finally
            objClient.Close()
        End Try
    End Sub

End Module
