' **************************************************************************
'	clsTdsType : part of the SQL Server stand-in (stubs/sqlserver).
'	One TDS TYPE_INFO: read from an RPC parameter or chosen for a MariaDB
'	column, and the reading and writing of values of that type.
' **************************************************************************

Public Class clsTdsType

#Region "Type codes"
    Public Const tNULL As Byte = &H1F
    Public Const tINT1 As Byte = &H30
    Public Const tBIT As Byte = &H32
    Public Const tINT2 As Byte = &H34
    Public Const tINT4 As Byte = &H38
    Public Const tDATETIM4 As Byte = &H3A
    Public Const tFLT4 As Byte = &H3B
    Public Const tMONEY As Byte = &H3C
    Public Const tDATETIME As Byte = &H3D
    Public Const tFLT8 As Byte = &H3E
    Public Const tMONEY4 As Byte = &H7A
    Public Const tINT8 As Byte = &H7F
    Public Const tGUID As Byte = &H24
    Public Const tINTN As Byte = &H26
    Public Const tDECIMALN As Byte = &H6A
    Public Const tNUMERICN As Byte = &H6C
    Public Const tBITN As Byte = &H68
    Public Const tFLTN As Byte = &H6D
    Public Const tMONEYN As Byte = &H6E
    Public Const tDATETIMN As Byte = &H6F
    Public Const tDATE As Byte = &H28
    Public Const tTIME As Byte = &H29
    Public Const tDATETIME2 As Byte = &H2A
    Public Const tIMAGE As Byte = &H22
    Public Const tTEXT As Byte = &H23
    Public Const tNTEXT As Byte = &H63
    Public Const tBIGVARBINARY As Byte = &HA5
    Public Const tBIGVARCHAR As Byte = &HA7
    Public Const tBIGBINARY As Byte = &HAD
    Public Const tBIGCHAR As Byte = &HAF
    Public Const tNVARCHAR As Byte = &HE7
    Public Const tNCHAR As Byte = &HEF
    Public Const PLP As Integer = &HFFFF
#End Region

    Public Property TypeCode As Byte
    Public Property MaxLength As Integer
    Public Property Precision As Byte
    Public Property Scale As Byte

    Private Shared ReadOnly m_dteBase As New DateTime(1900, 1, 1)

    Public Sub New(ByVal bytType As Byte, Optional ByVal intMaxLength As Integer = 0, Optional ByVal bytPrecision As Byte = 0, Optional ByVal bytScale As Byte = 0)
        TypeCode = bytType
        MaxLength = intMaxLength
        Precision = bytPrecision
        Scale = bytScale
    End Sub

#Region "Choosing a type for a MariaDB column"
    ''' <summary>The TDS type that makes SqlDataReader give the CLR type MariaDB's column holds.</summary>
    Public Shared Function ForColumn(ByVal objType As Type, ByVal intSize As Integer, ByVal intPrecision As Integer, ByVal intScale As Integer) As clsTdsType
        Select Case Type.GetTypeCode(objType)
            Case System.TypeCode.Boolean : Return New clsTdsType(tBITN, 1)
            Case System.TypeCode.Byte : Return New clsTdsType(tINTN, 1)
            Case System.TypeCode.SByte, System.TypeCode.Int16 : Return New clsTdsType(tINTN, 2)
            Case System.TypeCode.UInt16, System.TypeCode.Int32 : Return New clsTdsType(tINTN, 4)
            Case System.TypeCode.UInt32, System.TypeCode.Int64, System.TypeCode.UInt64 : Return New clsTdsType(tINTN, 8)
            Case System.TypeCode.Single : Return New clsTdsType(tFLTN, 4)
            Case System.TypeCode.Double : Return New clsTdsType(tFLTN, 8)
            Case System.TypeCode.Decimal
                Return New clsTdsType(tDECIMALN, 17, CByte(Math.Min(38, Math.Max(1, intPrecision))), CByte(Math.Min(38, Math.Max(0, intScale))))
            Case System.TypeCode.DateTime : Return New clsTdsType(tDATETIMN, 8)
        End Select
        If objType Is GetType(Byte()) Then
            Return New clsTdsType(tBIGVARBINARY, If(intSize > 0 AndAlso intSize <= 8000, intSize, PLP))
        End If
        Return New clsTdsType(tNVARCHAR, If(intSize > 0 AndAlso intSize <= 4000, intSize * 2, PLP))
    End Function
#End Region

#Region "TYPE_INFO"
    Public Shared Function ReadTypeInfo(ByVal objIn As BinaryReader) As clsTdsType
        Dim objType As New clsTdsType(objIn.ReadByte())
        With objType
            Select Case .TypeCode
                Case tINT1, tBIT : .MaxLength = 1
                Case tINT2 : .MaxLength = 2
                Case tINT4, tDATETIM4, tFLT4, tMONEY4 : .MaxLength = 4
                Case tINT8, tDATETIME, tFLT8, tMONEY : .MaxLength = 8
                Case tGUID, tINTN, tBITN, tFLTN, tMONEYN, tDATETIMN : .MaxLength = objIn.ReadByte()
                Case tDECIMALN, tNUMERICN
                    .MaxLength = objIn.ReadByte()
                    .Precision = objIn.ReadByte()
                    .Scale = objIn.ReadByte()
                Case tTIME, tDATETIME2 : .Scale = objIn.ReadByte()
                Case tNVARCHAR, tBIGVARCHAR, tBIGCHAR, tNCHAR
                    .MaxLength = objIn.ReadUInt16()
                    ' The five collation bytes after the length are skipped. This stub then
                    ' decodes all non-Unicode text as Latin-1 in Decode, while SQL Server decodes
                    ' such data by the collation sent with it.
                    objIn.ReadBytes(5)
                Case tBIGVARBINARY, tBIGBINARY : .MaxLength = objIn.ReadUInt16()
                Case tIMAGE : .MaxLength = objIn.ReadInt32()
                Case tTEXT, tNTEXT
                    .MaxLength = objIn.ReadInt32()
                    objIn.ReadBytes(5)
                Case tDATE, tNULL
                ' A TYPE_INFO not listed here, such as xml, sql_variant or a user-defined type,
                ' throws in this stub, while SQL Server accepts those parameter types.
                Case Else
                    Throw New NotSupportedException("TDS type 0x" & .TypeCode.ToString("X2") & " is not handled by the stand-in")
            End Select
        End With
        Return objType
    End Function

    Public Sub WriteTypeInfo(ByVal objOut As clsTdsWriter)
        objOut.WriteByte(TypeCode)
        Select Case TypeCode
            Case tINTN, tBITN, tFLTN, tDATETIMN, tGUID, tMONEYN : objOut.WriteByte(CByte(MaxLength))
            Case tDECIMALN, tNUMERICN
                objOut.WriteByte(17)
                objOut.WriteByte(Precision)
                objOut.WriteByte(Scale)
            Case tNVARCHAR, tNCHAR, tBIGVARCHAR, tBIGCHAR
                objOut.WriteUShort(MaxLength)
                ' Every character column is described with the one fixed collation held in
                ' clsTdsWriter, while SQL Server sends each column's own collation.
                objOut.WriteBytes(clsTdsWriter.Collation)
            Case tBIGVARBINARY, tBIGBINARY : objOut.WriteUShort(MaxLength)
            Case tTIME, tDATETIME2 : objOut.WriteByte(Scale)
            Case tDATE
            Case Else
                Throw New NotSupportedException("TDS type 0x" & TypeCode.ToString("X2") & " is not written by the stand-in")
        End Select
    End Sub

    ''' <summary>The nullable form in which a value of this type goes back to the client.</summary>
    Public Function Nullable() As clsTdsType
        Select Case TypeCode
            Case tINT1, tINT2, tINT4, tINT8 : Return New clsTdsType(tINTN, MaxLength)
            Case tBIT : Return New clsTdsType(tBITN, 1)
            Case tFLT4, tFLT8 : Return New clsTdsType(tFLTN, MaxLength)
            Case tDATETIME, tDATETIM4 : Return New clsTdsType(tDATETIMN, 8)
            ' Money values go back as decimal(19,4) in this stub, while SQL Server returns them as
            ' money. The client still reads a Decimal, but the column metadata differs.
            Case tMONEY, tMONEY4, tMONEYN : Return New clsTdsType(tDECIMALN, 17, 19, 4)
            Case tNUMERICN : Return New clsTdsType(tDECIMALN, 17, Precision, Scale)
            Case tTEXT, tNTEXT, tBIGCHAR, tNCHAR, tBIGVARCHAR : Return New clsTdsType(tNVARCHAR, PLP)
            Case tIMAGE, tBIGBINARY : Return New clsTdsType(tBIGVARBINARY, PLP)
            ' A uniqueidentifier goes back as nvarchar text in this stub, so the client reads a
            ' String. SQL Server returns it as uniqueidentifier, which the client reads as a Guid.
            Case tGUID, tNULL : Return New clsTdsType(tNVARCHAR, PLP)
        End Select
        Return Me
    End Function
#End Region

#Region "Values"
    Private Shared Function ReadPlp(ByVal objIn As BinaryReader) As Byte()
        Dim lngTotal As ULong = objIn.ReadUInt64()
        If lngTotal = ULong.MaxValue Then Return Nothing
        Dim objData As New MemoryStream
        Do
            Dim intChunk As Integer = objIn.ReadInt32()
            If intChunk = 0 Then Exit Do
            objData.Write(objIn.ReadBytes(intChunk), 0, intChunk)
        Loop
        Return objData.ToArray()
    End Function

    ''' <summary>Reads a parameter value; Nothing for NULL.</summary>
    Public Function ReadValue(ByVal objIn As BinaryReader) As Object
        Dim arrData() As Byte
        Select Case TypeCode
            Case tNULL : Return Nothing
            Case tINT1, tBIT, tINT2, tINT4, tINT8, tDATETIM4, tFLT4, tMONEY4, tDATETIME, tFLT8, tMONEY
                arrData = objIn.ReadBytes(MaxLength)
            Case tNVARCHAR, tBIGVARCHAR, tBIGCHAR, tNCHAR, tBIGVARBINARY, tBIGBINARY
                If MaxLength = PLP Then
                    arrData = ReadPlp(objIn)
                Else
                    Dim intLength As Integer = objIn.ReadUInt16()
                    arrData = If(intLength = &HFFFF, Nothing, objIn.ReadBytes(intLength))
                End If
            Case tIMAGE, tTEXT, tNTEXT
                Dim intLength As Integer = objIn.ReadInt32()
                arrData = If(intLength = -1, Nothing, objIn.ReadBytes(intLength))
            Case Else
                Dim intLength As Integer = objIn.ReadByte()
                arrData = If(intLength = 0, Nothing, objIn.ReadBytes(intLength))
        End Select
        If arrData Is Nothing Then Return Nothing
        Return Decode(arrData)
    End Function

    Private Function Decode(ByVal arrData() As Byte) As Object
        Select Case TypeCode
            Case tBIT, tBITN : Return arrData(0) <> 0
            Case tINT1, tINT2, tINT4, tINT8, tINTN
                Select Case arrData.Length
                    Case 1 : Return arrData(0)
                    Case 2 : Return BitConverter.ToInt16(arrData, 0)
                    Case 4 : Return BitConverter.ToInt32(arrData, 0)
                    Case Else : Return BitConverter.ToInt64(arrData, 0)
                End Select
            Case tFLT4, tFLT8, tFLTN
                If arrData.Length = 4 Then Return BitConverter.ToSingle(arrData, 0)
                Return BitConverter.ToDouble(arrData, 0)
            Case tMONEY, tMONEY4, tMONEYN
                If arrData.Length = 4 Then Return BitConverter.ToInt32(arrData, 0) / 10000D
                Return ((CLng(BitConverter.ToInt32(arrData, 0)) << 32) Or BitConverter.ToUInt32(arrData, 4)) / 10000D
            Case tDATETIME, tDATETIM4, tDATETIMN
                If arrData.Length = 4 Then Return m_dteBase.AddDays(BitConverter.ToUInt16(arrData, 0)).AddMinutes(BitConverter.ToUInt16(arrData, 2))
                Return m_dteBase.AddDays(BitConverter.ToInt32(arrData, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(arrData, 4) * 10 / 3.0))
            Case tDECIMALN, tNUMERICN
                Dim arrMagnitude(arrData.Length - 1) As Byte
                Array.Copy(arrData, 1, arrMagnitude, 0, arrData.Length - 1)
                Dim decValue As Decimal = CDec(New BigInteger(arrMagnitude)) / CDec(BigInteger.Pow(10, Scale))
                Return If(arrData(0) = 0, -decValue, decValue)
            Case tDATE
                Return New DateTime(1, 1, 1).AddDays(arrData(0) Or (CInt(arrData(1)) << 8) Or (CInt(arrData(2)) << 16))
            Case tDATETIME2
                Dim intTimeLength As Integer = arrData.Length - 3
                Dim lngTime As Long = 0
                For intLoop As Integer = intTimeLength - 1 To 0 Step -1
                    lngTime = (lngTime << 8) Or arrData(intLoop)
                Next
                Dim intDays As Integer = arrData(intTimeLength) Or (CInt(arrData(intTimeLength + 1)) << 8) Or (CInt(arrData(intTimeLength + 2)) << 16)
                Return New DateTime(1, 1, 1).AddDays(intDays).AddTicks(lngTime * CLng(Math.Pow(10, 7 - Scale)))
            Case tGUID : Return New Guid(arrData).ToString()
            Case tNVARCHAR, tNCHAR, tNTEXT : Return Encoding.Unicode.GetString(arrData)
            Case tBIGVARCHAR, tBIGCHAR, tTEXT : Return Encoding.Latin1.GetString(arrData)
        End Select
        Return arrData
    End Function

    ''' <summary>Writes a value (DBNull or Nothing for NULL) in this type's nullable form.</summary>
    Public Sub WriteValue(ByVal objOut As clsTdsWriter, ByVal objValue As Object)
        Dim blnNull As Boolean = objValue Is Nothing OrElse TypeOf objValue Is DBNull
        Select Case TypeCode
            Case tINTN
                If blnNull Then objOut.WriteByte(0) : Return
                objOut.WriteByte(CByte(MaxLength))
                Select Case MaxLength
                    Case 1 : objOut.WriteByte(Convert.ToByte(objValue))
                    Case 2 : objOut.WriteUShort(CUShort(Convert.ToInt16(objValue) And &HFFFF))
                    Case 4 : objOut.WriteInt(Convert.ToInt32(objValue))
                    Case Else : objOut.WriteLong(CLng(Convert.ToDecimal(objValue)))
                End Select
            Case tBITN
                If blnNull Then objOut.WriteByte(0) : Return
                objOut.WriteByte(1)
                objOut.WriteByte(CByte(If(Convert.ToBoolean(objValue), 1, 0)))
            Case tFLTN
                If blnNull Then objOut.WriteByte(0) : Return
                objOut.WriteByte(CByte(MaxLength))
                If MaxLength = 4 Then
                    objOut.WriteBytes(BitConverter.GetBytes(Convert.ToSingle(objValue)))
                Else
                    objOut.WriteBytes(BitConverter.GetBytes(Convert.ToDouble(objValue)))
                End If
            Case tDECIMALN
                If blnNull Then objOut.WriteByte(0) : Return
                objOut.WriteByte(17)
                objOut.WriteBytes(clsTdsWriter.DecimalBytes(Convert.ToDecimal(objValue), Scale))
            Case tDATETIMN
                If blnNull Then objOut.WriteByte(0) : Return
                Dim dteValue As DateTime = Convert.ToDateTime(objValue)
                Dim intDays As Integer = (dteValue.Date - m_dteBase).Days
                Dim lngTicks As Long = CLng(Math.Round(dteValue.TimeOfDay.TotalMilliseconds * 0.3))
                If lngTicks >= 300L * 86400 Then intDays += 1 : lngTicks = 0
                objOut.WriteByte(8)
                objOut.WriteInt(intDays)
                objOut.WriteInt(CInt(lngTicks))
            Case tNVARCHAR, tBIGVARBINARY
                Dim arrData() As Byte = Nothing
                If Not blnNull Then
                    If TypeCode = tNVARCHAR Then
                        arrData = Encoding.Unicode.GetBytes(If(TypeOf objValue Is DateTime, CDate(objValue).ToString("yyyy-MM-dd HH:mm:ss"), Convert.ToString(objValue, Globalization.CultureInfo.InvariantCulture)))
                    ElseIf TypeOf objValue Is Byte() Then
                        arrData = CType(objValue, Byte())
                    Else
                        arrData = Encoding.UTF8.GetBytes(Convert.ToString(objValue, Globalization.CultureInfo.InvariantCulture))
                    End If
                End If
                If MaxLength = PLP Then
                    If arrData Is Nothing Then objOut.WriteLong(-1) : Return
                    objOut.WriteLong(arrData.Length)
                    Dim intOffset As Integer = 0
                    Do While intOffset < arrData.Length
                        Dim intChunk As Integer = Math.Min(8000, arrData.Length - intOffset)
                        objOut.WriteInt(intChunk)
                        Dim arrChunk(intChunk - 1) As Byte
                        Array.Copy(arrData, intOffset, arrChunk, 0, intChunk)
                        objOut.WriteBytes(arrChunk)
                        intOffset += intChunk
                    Loop
                    objOut.WriteInt(0)
                Else
                    If arrData Is Nothing Then objOut.WriteUShort(&HFFFF) : Return
                    objOut.WriteUShort(arrData.Length)
                    objOut.WriteBytes(arrData)
                End If
            Case Else
                Throw New NotSupportedException("TDS type 0x" & TypeCode.ToString("X2") & " values are not written by the stand-in")
        End Select
    End Sub
#End Region

End Class
