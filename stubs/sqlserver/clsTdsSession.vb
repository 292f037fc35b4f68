' **************************************************************************
'	clsTdsSession : part of the SQL Server stand-in (stubs/sqlserver).
'	One client connection: PRELOGIN, LOGIN7, SQL batches, RPC (sp_executesql
'	and named stored procedures with OUTPUT parameters), transaction-manager
'	requests, reset-connection and attention, all handed on to one MariaDB
'	connection.
' **************************************************************************

Public Class clsTdsSession
    Implements IDisposable

#Region "Packet types"
    Private Const PKT_SQLBATCH As Byte = &H1
    Private Const PKT_RPC As Byte = &H3
    Private Const PKT_REPLY As Byte = &H4
    Private Const PKT_ATTENTION As Byte = &H6
    Private Const PKT_TRANSACTION As Byte = &HE
    Private Const PKT_LOGIN7 As Byte = &H10
    Private Const PKT_PRELOGIN As Byte = &H12
    Private Const STATUS_RESETCONNECTION As Byte = &H8
    Private Const PROC_SP_EXECUTESQL As Integer = 10
    ' Done tokens of a SELECT are not counted as rows affected; those of a change are.
    Private Const CMD_SELECT As Integer = &HC1
    Private Const CMD_CHANGE As Integer = &HC5
#End Region

    Private ReadOnly m_objStream As NetworkStream
    Private ReadOnly m_objWriter As New clsTdsWriter
    Private m_objDb As MySqlConnection
    Private m_intPacketSize As Integer = 4096
    Private m_lngTransaction As Long = 0
    Private m_lngNextTransaction As Long = 0

    ''' <summary>One RPC parameter as the client sent it.</summary>
    Private Class clsRpcParam
        Public Name As String
        Public IsOutput As Boolean
        Public Type As clsTdsType
        Public Value As Object
    End Class

    Public Sub New(ByVal objClient As TcpClient)
        m_objStream = objClient.GetStream()
    End Sub

#Region "Message loop"
    Public Sub Run()
        Do
            Dim bytType As Byte, bytStatus As Byte
            Dim arrMessage() As Byte = ReadMessage(bytType, bytStatus)
            If arrMessage Is Nothing Then Return
            If (bytStatus And STATUS_RESETCONNECTION) <> 0 Then ResetConnection()
            Select Case bytType
                Case PKT_PRELOGIN : PreLogin()
                Case PKT_LOGIN7 : If Not Login(arrMessage) Then Return
                ' Attention is only acknowledged with a DONE carrying the attention flag. Nothing
                ' is cancelled, unlike SQL Server, which stops the running request first.
                Case PKT_ATTENTION : m_objWriter.WriteDone(clsTdsWriter.TOKEN_DONE, clsTdsWriter.DONE_ATTN, 0, 0)
                Case Else
                    Dim objIn As New BinaryReader(New MemoryStream(arrMessage), Encoding.Unicode)
                    Try
                        objIn.ReadBytes(objIn.ReadInt32() - 4) ' ALL_HEADERS
                        Select Case bytType
                            Case PKT_SQLBATCH
                                ExecuteSql(Encoding.Unicode.GetString(arrMessage, CInt(objIn.BaseStream.Position), arrMessage.Length - CInt(objIn.BaseStream.Position)), Nothing, clsTdsWriter.TOKEN_DONE)
                            Case PKT_RPC : ExecuteRpc(objIn)
                            Case PKT_TRANSACTION : TransactionRequest(objIn)
                            ' Bulk load and any other packet type are answered with an error,
                            ' while SQL Server accepts bulk loads.
                            Case Else : Throw New NotSupportedException("packet type " & bytType.ToString)
                        End Select
                    Catch ex As Exception
                        ' Error numbers are 50000 plus the MariaDB error number, not SQL Server's
                        ' own numbers. A client testing for a specific number, such as 2627 for a
                        ' duplicate key, will not see it.
                        m_objWriter.WriteError(If(TypeOf ex Is MySqlException, 50000 + CType(ex, MySqlException).Number, 50000), ex.Message)
                        m_objWriter.WriteDone(clsTdsWriter.TOKEN_DONE, clsTdsWriter.DONE_ERROR, 0, 0)
                    End Try
            End Select
            m_objWriter.Send(m_objStream, PKT_REPLY, m_intPacketSize)
        Loop
    End Sub

    Private Function ReadExact(ByVal intCount As Integer) As Byte()
        Dim arrData(intCount - 1) As Byte
        Dim intRead As Integer = 0
        Do While intRead < intCount
            Dim intGot As Integer = m_objStream.Read(arrData, intRead, intCount - intRead)
            If intGot = 0 Then Return Nothing
            intRead += intGot
        Loop
        Return arrData
    End Function

    ''' <summary>Reads packets up to the end of one message; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef bytType As Byte, ByRef bytStatus As Byte) As Byte()
        Dim objMessage As New MemoryStream
        Dim blnFirst As Boolean = True
        Do
            Dim arrHeader() As Byte = ReadExact(8)
            If arrHeader Is Nothing Then Return Nothing
            If blnFirst Then bytType = arrHeader(0) : bytStatus = arrHeader(1) : blnFirst = False
            Dim intLength As Integer = (CInt(arrHeader(2)) << 8) Or arrHeader(3)
            Dim arrBody() As Byte = ReadExact(intLength - 8)
            If arrBody Is Nothing Then Return Nothing
            objMessage.Write(arrBody, 0, arrBody.Length)
            If (arrHeader(1) And 1) <> 0 Then Return objMessage.ToArray()
        Loop
    End Function
#End Region

#Region "Login"
    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
        Dim arrOptions()() As Byte = {New Byte() {11, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim intOffset As Integer = arrOptions.Length * 5 + 1
        For intLoop As Integer = 0 To arrOptions.Length - 1
            m_objWriter.WriteByte(CByte(intLoop))
            m_objWriter.WriteByte(CByte(intOffset >> 8)) : m_objWriter.WriteByte(CByte(intOffset And &HFF))
            m_objWriter.WriteByte(0) : m_objWriter.WriteByte(CByte(arrOptions(intLoop).Length))
            intOffset += arrOptions(intLoop).Length
        Next
        m_objWriter.WriteByte(&HFF)
        For Each arrOption As Byte() In arrOptions
            m_objWriter.WriteBytes(arrOption)
        Next
    End Sub

    Private Shared Function LoginString(ByVal arrLogin() As Byte, ByVal intAt As Integer, Optional ByVal blnPassword As Boolean = False) As String
        Dim intOffset As Integer = BitConverter.ToUInt16(arrLogin, intAt)
        Dim intLength As Integer = BitConverter.ToUInt16(arrLogin, intAt + 2) * 2
        Dim arrData(intLength - 1) As Byte
        Array.Copy(arrLogin, intOffset, arrData, 0, intLength)
        If blnPassword Then
            For intLoop As Integer = 0 To arrData.Length - 1
                Dim bytValue As Integer = arrData(intLoop) Xor &HA5
                arrData(intLoop) = CByte(((bytValue << 4) And &HF0) Or (bytValue >> 4))
            Next
        End If
        Return Encoding.Unicode.GetString(arrData)
    End Function

    ''' <summary>LOGIN7: opens the MariaDB connection with the client's user, password and database.</summary>
    Private Function Login(ByVal arrLogin() As Byte) As Boolean
        Dim arrVersion() As Byte = {arrLogin(7), arrLogin(6), arrLogin(5), arrLogin(4)}
        m_intPacketSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(arrLogin, 8)))
        Dim strUser As String = LoginString(arrLogin, 40)
        Dim strPassword As String = LoginString(arrLogin, 44, True)
        Dim strDatabase As String = LoginString(arrLogin, 68)
        If strDatabase = "" Then strDatabase = DefaultDatabase

        ' An empty user name, as a client using integrated security sends, logs on as the
        ' operating-system user running this process, with none of the SSPI exchange SQL Server
        ' would require.
        Dim objBuilder As New MySqlConnectionStringBuilder With {
            .Server = MariaDbSocket, .ConnectionProtocol = MySqlConnectionProtocol.UnixSocket,
            .UserID = If(strUser = "", Environment.UserName, strUser), .Password = strPassword,
            .Database = strDatabase, .AllowUserVariables = True, .GuidFormat = MySqlGuidFormat.None,
            .Pooling = False, .DefaultCommandTimeout = 0, .CharacterSet = "utf8mb4"}
        Try
            m_objDb = New MySqlConnection(objBuilder.ConnectionString)
            m_objDb.Open()
        Catch ex As Exception
            m_objWriter.WriteError(18456, "Login failed for user '" & strUser & "'. " & ex.Message, 14)
            m_objWriter.WriteDone(clsTdsWriter.TOKEN_DONE, clsTdsWriter.DONE_ERROR, 0, 0)
            m_objWriter.Send(m_objStream, PKT_REPLY, m_intPacketSize)
            Return False
        End Try

        m_objWriter.WriteEnvChange(1, strDatabase, "master")
        m_objWriter.WriteEnvChange(7, clsTdsWriter.Collation, New Byte() {})
        m_objWriter.WriteLoginAck(arrVersion)
        m_objWriter.WriteEnvChange(4, m_intPacketSize.ToString, "4096")
        m_objWriter.WriteDone(clsTdsWriter.TOKEN_DONE, clsTdsWriter.DONE_FINAL, 0, 0)
        Return True
    End Function

    Private Sub ResetConnection()
        If m_lngTransaction <> 0 Then
            ' Only the transaction this session tracks is undone. MariaDB session state stays,
            ' such as temporary tables and user variables, including the @_o ones ExecuteProcedure
            ' sets. SQL Server's reset clears temporary tables and SET options too.
            NonQuery("ROLLBACK")
            NonQuery("SET autocommit = 1")
            m_lngTransaction = 0
        End If
        m_objWriter.WriteEnvChange(18, New Byte() {}, New Byte() {})
    End Sub
#End Region

#Region "Execution"
    Private Sub NonQuery(ByVal strSql As String)
        Using objCommand As New MySqlCommand(strSql, m_objDb)
            objCommand.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Runs rewritten T-SQL with named values; sends each result set and the closing done token.</summary>
    Private Sub ExecuteSql(ByVal strSql As String, ByVal colParams As List(Of clsRpcParam), ByVal bytDoneToken As Byte)
        Using objCommand As New MySqlCommand(modRewrite.Rewrite(strSql), m_objDb)
            If colParams IsNot Nothing Then
                For Each objParam As clsRpcParam In colParams
                    objCommand.Parameters.AddWithValue(objParam.Name, If(objParam.Value, DBNull.Value))
                Next
            End If
            Dim lngRows As Long = WriteResults(objCommand, If(bytDoneToken = clsTdsWriter.TOKEN_DONE, clsTdsWriter.TOKEN_DONE, clsTdsWriter.TOKEN_DONEINPROC))
            If bytDoneToken = clsTdsWriter.TOKEN_DONE Then
                m_objWriter.WriteDone(clsTdsWriter.TOKEN_DONE, If(lngRows >= 0, clsTdsWriter.DONE_COUNT, clsTdsWriter.DONE_FINAL), CMD_CHANGE, Math.Max(0, lngRows))
            ElseIf lngRows >= 0 Then
                m_objWriter.WriteDone(clsTdsWriter.TOKEN_DONEINPROC, clsTdsWriter.DONE_COUNT Or clsTdsWriter.DONE_MORE, CMD_CHANGE, lngRows)
            End If
        End Using
    End Sub

    ''' <summary>Sends every result set of the command; returns the rows changed, or -1 when none were.</summary>
    Private Function WriteResults(ByVal objCommand As MySqlCommand, ByVal bytDoneToken As Byte) As Long
        Using objReader As MySqlDataReader = objCommand.ExecuteReader()
            Do
                If objReader.FieldCount > 0 Then
                    Dim colTypes As New List(Of clsTdsType)
                    Dim colNames As New List(Of String)
                    For Each objColumn As System.Data.Common.DbColumn In objReader.GetColumnSchema()
                        colTypes.Add(clsTdsType.ForColumn(If(objColumn.DataTypeName = "BIT" AndAlso objColumn.ColumnSize = 1, GetType(Boolean), objColumn.DataType), If(objColumn.ColumnSize, 0), If(objColumn.NumericPrecision, 0), If(objColumn.NumericScale, 0)))
                        colNames.Add(objColumn.ColumnName)
                    Next
                    m_objWriter.WriteColMetadata(colTypes, colNames)
                    Dim lngCount As Long = 0
                    Do While objReader.Read()
                        m_objWriter.WriteByte(clsTdsWriter.TOKEN_ROW)
                        For intLoop As Integer = 0 To colTypes.Count - 1
                            colTypes(intLoop).WriteValue(m_objWriter, objReader.GetValue(intLoop))
                        Next
                        lngCount += 1
                    Loop
                    m_objWriter.WriteDone(bytDoneToken, clsTdsWriter.DONE_COUNT Or clsTdsWriter.DONE_MORE, CMD_SELECT, lngCount)
                End If
            Loop While objReader.NextResult()
            objReader.Close()
            Return objReader.RecordsAffected
        End Using
    End Function

    Private Sub ExecuteRpc(ByVal objIn As BinaryReader)
        Do
            Dim strProcedure As String
            Dim intNameLength As Integer = objIn.ReadUInt16()
            If intNameLength = &HFFFF Then
                Dim intProcId As Integer = objIn.ReadUInt16()
                ' Of the procedures a client can name by number, only sp_executesql is taken. SQL
                ' Server also accepts others, such as sp_prepare and sp_execute.
                If intProcId <> PROC_SP_EXECUTESQL Then Throw New NotSupportedException("RPC procedure id " & intProcId.ToString)
                strProcedure = "sp_executesql"
            Else
                strProcedure = Encoding.Unicode.GetString(objIn.ReadBytes(intNameLength * 2))
            End If
            objIn.ReadUInt16() ' option flags
            Dim colParams As New List(Of clsRpcParam)
            Do While objIn.BaseStream.Position < objIn.BaseStream.Length
                Dim intFirst As Integer = objIn.ReadByte()
                objIn.BaseStream.Position -= 1
                If intFirst = &H80 OrElse intFirst = &HFF Then Exit Do
                Dim objParam As New clsRpcParam
                objParam.Name = Encoding.Unicode.GetString(objIn.ReadBytes(objIn.ReadByte() * 2))
                objParam.IsOutput = (objIn.ReadByte() And 1) <> 0
                objParam.Type = clsTdsType.ReadTypeInfo(objIn)
                objParam.Value = objParam.Type.ReadValue(objIn)
                colParams.Add(objParam)
            Loop

            If strProcedure.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                Dim strStatement As String = CStr(colParams(0).Value)
                colParams.RemoveRange(0, Math.Min(2, colParams.Count))
                ExecuteSql(strStatement, colParams, clsTdsWriter.TOKEN_DONEINPROC)
                m_objWriter.WriteByte(clsTdsWriter.TOKEN_RETURNSTATUS)
                m_objWriter.WriteInt(0)
                For intLoop As Integer = 0 To colParams.Count - 1
                    If colParams(intLoop).IsOutput Then m_objWriter.WriteReturnValue(intLoop + 2, colParams(intLoop).Name, colParams(intLoop).Type.Nullable(), colParams(intLoop).Value)
                Next
            Else
                ExecuteProcedure(strProcedure, colParams)
            End If

            Dim blnMore As Boolean = objIn.BaseStream.Position < objIn.BaseStream.Length
            m_objWriter.WriteDone(clsTdsWriter.TOKEN_DONEPROC, If(blnMore, clsTdsWriter.DONE_MORE, clsTdsWriter.DONE_FINAL), &HE0, 0)
            If Not blnMore Then Exit Do
            objIn.ReadByte() ' batch flag
        Loop
    End Sub

    ''' <summary>A named stored procedure, called in MariaDB by position with OUT parameters through user variables.</summary>
    Private Sub ExecuteProcedure(ByVal strProcedure As String, ByVal colParams As List(Of clsRpcParam))
        ' Any database or schema part of the name is dropped, so the procedure is always looked up
        ' in the connection's current database. SQL Server would resolve a qualified name in the
        ' database it names.
        Dim strName As String = strProcedure.Substring(strProcedure.LastIndexOf("."c) + 1).Trim("["c, "]"c)
        Dim colDeclared As New List(Of String())
        Using objCommand As New MySqlCommand("SELECT PARAMETER_NAME, PARAMETER_MODE FROM information_schema.PARAMETERS " &
                "WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @name AND ROUTINE_TYPE = 'PROCEDURE' ORDER BY ORDINAL_POSITION", m_objDb)
            objCommand.Parameters.AddWithValue("@name", strName)
            Using objReader As MySqlDataReader = objCommand.ExecuteReader()
                Do While objReader.Read()
                    colDeclared.Add(New String() {objReader.GetString(0), objReader.GetString(1)})
                Loop
            End Using
        End Using

        Dim colArgs As New List(Of String)
        Dim colOutputs As New List(Of KeyValuePair(Of Integer, String))
        Using objCommand As New MySqlCommand("", m_objDb)
            For intLoop As Integer = 0 To colDeclared.Count - 1
                Dim strDeclared As String = colDeclared(intLoop)(0)
                Dim intParam As Integer = colParams.FindIndex(Function(p) p.Name.TrimStart("@"c).Equals(strDeclared, StringComparison.OrdinalIgnoreCase))
                If intParam < 0 AndAlso intLoop < colParams.Count AndAlso colParams(intLoop).Name = "" Then intParam = intLoop
                Dim objValue As Object = If(intParam >= 0, colParams(intParam).Value, Nothing)
                If colDeclared(intLoop)(1) = "IN" Then
                    objCommand.Parameters.AddWithValue("@p" & intLoop.ToString, If(objValue, DBNull.Value))
                    colArgs.Add("@p" & intLoop.ToString)
                Else
                    Using objSet As New MySqlCommand("SET @_o" & intLoop.ToString & " = @v", m_objDb)
                        objSet.Parameters.AddWithValue("@v", If(objValue, DBNull.Value))
                        objSet.ExecuteNonQuery()
                    End Using
                    colArgs.Add("@_o" & intLoop.ToString)
                    If intParam >= 0 Then colOutputs.Add(New KeyValuePair(Of Integer, String)(intParam, "@_o" & intLoop.ToString))
                End If
            Next
            objCommand.CommandText = "CALL `" & strName & "`(" & String.Join(", ", colArgs) & ")"
            Dim lngRows As Long = WriteResults(objCommand, clsTdsWriter.TOKEN_DONEINPROC)
            If lngRows >= 0 Then m_objWriter.WriteDone(clsTdsWriter.TOKEN_DONEINPROC, clsTdsWriter.DONE_COUNT Or clsTdsWriter.DONE_MORE, CMD_CHANGE, lngRows)
        End Using

        m_objWriter.WriteByte(clsTdsWriter.TOKEN_RETURNSTATUS)
        ' The return status is always 0, so the value a procedure gives with RETURN, which SQL
        ' Server sends here, is never carried to the client.
        m_objWriter.WriteInt(0)
        For Each objOutput As KeyValuePair(Of Integer, String) In colOutputs
            Dim objValue As Object
            Using objCommand As New MySqlCommand("SELECT " & objOutput.Value, m_objDb)
                objValue = objCommand.ExecuteScalar()
            End Using
            Dim objParam As clsRpcParam = colParams(objOutput.Key)
            m_objWriter.WriteReturnValue(objOutput.Key, objParam.Name, objParam.Type.Nullable(), objValue)
        Next
    End Sub
#End Region

#Region "Transactions"
    Private Sub TransactionRequest(ByVal objIn As BinaryReader)
        Dim intRequest As Integer = objIn.ReadUInt16()
        Select Case intRequest
            Case 5 ' begin, with isolation level
                Dim strLevel As String = {"", "READ UNCOMMITTED", "READ COMMITTED", "REPEATABLE READ", "SERIALIZABLE", "REPEATABLE READ"}(objIn.ReadByte())
                If strLevel <> "" Then NonQuery("SET TRANSACTION ISOLATION LEVEL " & strLevel)
                BeginTransaction()
            Case 7, 8 ' commit, rollback (to a savepoint when named)
                Dim strName As String = Encoding.Unicode.GetString(objIn.ReadBytes(objIn.ReadByte() * 2))
                Dim blnBeginNew As Boolean = objIn.BaseStream.Position < objIn.BaseStream.Length AndAlso (objIn.ReadByte() And 1) <> 0
                If intRequest = 8 AndAlso strName <> "" Then
                    NonQuery("ROLLBACK TO SAVEPOINT `" & strName & "`")
                Else
                    NonQuery(If(intRequest = 7, "COMMIT", "ROLLBACK"))
                    m_objWriter.WriteEnvChange(CByte(If(intRequest = 7, 9, 10)), New Byte() {}, BitConverter.GetBytes(m_lngTransaction))
                    m_lngTransaction = 0
                    If blnBeginNew Then BeginTransaction() Else NonQuery("SET autocommit = 1")
                End If
            Case 9 ' save
                NonQuery("SAVEPOINT `" & Encoding.Unicode.GetString(objIn.ReadBytes(objIn.ReadByte() * 2)) & "`")
            Case Else
                Throw New NotSupportedException("transaction request " & intRequest.ToString)
        End Select
        m_objWriter.WriteDone(clsTdsWriter.TOKEN_DONE, clsTdsWriter.DONE_FINAL, 0, 0)
    End Sub

    Private Sub BeginTransaction()
        ' A SQL Server transaction goes on past a change of a table; MariaDB commits at one, and
        ' with autocommit off the statements after it stay in the transaction that follows.
        NonQuery("SET autocommit = 0")
        NonQuery("START TRANSACTION")
        m_lngNextTransaction += 1
        m_lngTransaction = m_lngNextTransaction
        m_objWriter.WriteEnvChange(8, BitConverter.GetBytes(m_lngTransaction), New Byte() {})
    End Sub
#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_objDb IsNot Nothing Then m_objDb.Dispose()
    End Sub

End Class
