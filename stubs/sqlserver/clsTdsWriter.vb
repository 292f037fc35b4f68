' **************************************************************************
'	clsTdsWriter : part of the SQL Server stand-in (stubs/sqlserver).
'	Builds a TDS token stream (result sets, return values, errors, done
'	tokens, environment changes) and sends it as packets.
' **************************************************************************

Public Class clsTdsWriter

#Region "Constants"
    Public Const TOKEN_COLMETADATA As Byte = &H81
    Public Const TOKEN_ROW As Byte = &HD1
    Public Const TOKEN_DONE As Byte = &HFD
    Public Const TOKEN_DONEPROC As Byte = &HFE
    Public Const TOKEN_DONEINPROC As Byte = &HFF
    Public Const TOKEN_ERROR As Byte = &HAA
    Public Const TOKEN_ENVCHANGE As Byte = &HE3
    Public Const TOKEN_LOGINACK As Byte = &HAD
    Public Const TOKEN_RETURNSTATUS As Byte = &H79
    Public Const TOKEN_RETURNVALUE As Byte = &HAC

    Public Const DONE_FINAL As UShort = &H0
    Public Const DONE_MORE As UShort = &H1
    Public Const DONE_ERROR As UShort = &H2
    Public Const DONE_COUNT As UShort = &H10
    Public Const DONE_ATTN As UShort = &H20

    ' Latin1_General_CI_AS
    Public Shared ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}
#End Region

    Private ReadOnly m_objBuffer As New MemoryStream
    Private ReadOnly m_objOut As BinaryWriter

    Public Sub New()
        m_objOut = New BinaryWriter(m_objBuffer, Encoding.Unicode)
    End Sub

#Region "Primitives"
    Public Sub WriteByte(ByVal bytValue As Byte)
        m_objOut.Write(bytValue)
    End Sub
    Public Sub WriteUShort(ByVal intValue As Integer)
        m_objOut.Write(CUShort(intValue))
    End Sub
    Public Sub WriteInt(ByVal intValue As Integer)
        m_objOut.Write(intValue)
    End Sub
    Public Sub WriteLong(ByVal lngValue As Long)
        m_objOut.Write(lngValue)
    End Sub
    Public Sub WriteBytes(ByVal arrValue() As Byte)
        m_objOut.Write(arrValue)
    End Sub
    Public Sub WriteBVarchar(ByVal strValue As String)
        m_objOut.Write(CByte(strValue.Length))
        m_objOut.Write(Encoding.Unicode.GetBytes(strValue))
    End Sub
    Public Sub WriteUsVarchar(ByVal strValue As String)
        m_objOut.Write(CUShort(strValue.Length))
        m_objOut.Write(Encoding.Unicode.GetBytes(strValue))
    End Sub
#End Region

#Region "Tokens"
    Public Sub WriteDone(ByVal bytToken As Byte, ByVal intStatus As UShort, ByVal intCurCmd As Integer, ByVal lngRows As Long)
        WriteByte(bytToken)
        WriteUShort(intStatus)
        WriteUShort(intCurCmd)
        WriteLong(lngRows)
    End Sub

    Public Sub WriteError(ByVal intNumber As Integer, ByVal strMessage As String, Optional ByVal bytClass As Byte = 16)
        Dim arrMessage() As Byte = Encoding.Unicode.GetBytes(strMessage)
        ' The server name, and the line number written at the end of the token, are fixed in this
        ' stub. SQL Server reports its own instance name and the line that raised the error.
        Dim arrServer() As Byte = Encoding.Unicode.GetBytes("STANDIN")
        WriteByte(TOKEN_ERROR)
        WriteUShort(4 + 1 + 1 + 2 + arrMessage.Length + 1 + arrServer.Length + 1 + 4)
        WriteInt(intNumber)
        WriteByte(1)
        WriteByte(bytClass)
        WriteUShort(strMessage.Length)
        WriteBytes(arrMessage)
        WriteByte(CByte(7))
        WriteBytes(arrServer)
        WriteByte(0)
        WriteInt(1)
    End Sub

    ''' <summary>ENVCHANGE whose values are strings (database, packet size).</summary>
    Public Sub WriteEnvChange(ByVal bytType As Byte, ByVal strNew As String, ByVal strOld As String)
        WriteByte(TOKEN_ENVCHANGE)
        WriteUShort(1 + 1 + strNew.Length * 2 + 1 + strOld.Length * 2)
        WriteByte(bytType)
        WriteBVarchar(strNew)
        WriteBVarchar(strOld)
    End Sub

    ''' <summary>ENVCHANGE whose values are bytes (collation, transactions, reset).</summary>
    Public Sub WriteEnvChange(ByVal bytType As Byte, ByVal arrNew() As Byte, ByVal arrOld() As Byte)
        WriteByte(TOKEN_ENVCHANGE)
        WriteUShort(1 + 1 + arrNew.Length + 1 + arrOld.Length)
        WriteByte(bytType)
        WriteByte(CByte(arrNew.Length))
        WriteBytes(arrNew)
        WriteByte(CByte(arrOld.Length))
        WriteBytes(arrOld)
    End Sub

    Public Sub WriteLoginAck(ByVal arrTdsVersion() As Byte)
        ' The product name and the version bytes written below are fixed in this stub, while SQL
        ' Server reports its real name and build.
        Dim strName As String = "Microsoft SQL Server"
        WriteByte(TOKEN_LOGINACK)
        WriteUShort(1 + 4 + 1 + strName.Length * 2 + 4)
        WriteByte(1)
        WriteBytes(arrTdsVersion)
        WriteBVarchar(strName)
        WriteBytes(New Byte() {11, 0, 0, 0})
    End Sub

    Public Sub WriteColMetadata(ByVal colColumns As List(Of clsTdsType), ByVal colNames As List(Of String))
        WriteByte(TOKEN_COLMETADATA)
        WriteUShort(colColumns.Count)
        For intLoop As Integer = 0 To colColumns.Count - 1
            WriteInt(0)
            ' Every column gets the same flags and a user type of zero in this stub. SQL Server
            ' sets each column's flags, such as identity or not-null, from the column's
            ' definition.
            WriteUShort(&H9) ' nullable, updateable unknown
            colColumns(intLoop).WriteTypeInfo(Me)
            WriteBVarchar(colNames(intLoop))
        Next
    End Sub

    Public Sub WriteReturnValue(ByVal intOrdinal As Integer, ByVal strName As String, ByVal objType As clsTdsType, ByVal objValue As Object)
        WriteByte(TOKEN_RETURNVALUE)
        WriteUShort(intOrdinal)
        WriteBVarchar(strName)
        WriteByte(1)
        WriteInt(0)
        WriteUShort(&H9)
        objType.WriteTypeInfo(Me)
        objType.WriteValue(Me, objValue)
    End Sub
#End Region

#Region "Sending"
    Public ReadOnly Property Length As Long
        Get
            Return m_objBuffer.Length
        End Get
    End Property

    ''' <summary>Sends what was written as packets of the given type, then starts empty.</summary>
    Public Sub Send(ByVal objStream As Stream, ByVal bytPacketType As Byte, ByVal intPacketSize As Integer)
        m_objOut.Flush()
        Dim arrData() As Byte = m_objBuffer.ToArray()
        Dim intOffset As Integer = 0
        Dim bytPacketId As Byte = 1
        Do
            Dim intChunk As Integer = Math.Min(intPacketSize - 8, arrData.Length - intOffset)
            Dim blnLast As Boolean = (intOffset + intChunk >= arrData.Length)
            ' The SPID in this header is always 51 in this stub, while SQL Server writes the
            ' session's own process id there.
            Dim arrHeader() As Byte = {bytPacketType, CByte(If(blnLast, 1, 0)), CByte((intChunk + 8) >> 8), CByte((intChunk + 8) And &HFF), 0, 51, bytPacketId, 0}
            objStream.Write(arrHeader, 0, 8)
            objStream.Write(arrData, intOffset, intChunk)
            intOffset += intChunk
            bytPacketId = CByte((bytPacketId + 1) And &HFF)
            If blnLast Then Exit Do
        Loop
        objStream.Flush()
        m_objBuffer.SetLength(0)
    End Sub
#End Region

#Region "Value helpers"
    ''' <summary>Sign byte and 16-byte magnitude of a decimal at the given scale.</summary>
    Public Shared Function DecimalBytes(ByVal decValue As Decimal, ByVal intScale As Integer) As Byte()
        Dim objScaled As BigInteger = BigInteger.Abs(New BigInteger(Decimal.Round(decValue, intScale) * CDec(BigInteger.Pow(10, intScale))))
        Dim arrMagnitude() As Byte = objScaled.ToByteArray()
        Dim arrResult(16) As Byte
        arrResult(0) = CByte(If(decValue < 0, 0, 1))
        Array.Copy(arrMagnitude, 0, arrResult, 1, Math.Min(16, arrMagnitude.Length))
        Return arrResult
    End Function
#End Region

End Class
