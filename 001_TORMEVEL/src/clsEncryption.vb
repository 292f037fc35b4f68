Imports System.Web
Imports System.Data.OleDb
Imports System.Text
Imports System.Security.Permissions
Imports ISYS.Yosemite.Repository
Imports Oracle.DataAccess.Client
#Region "Class"

#Region "clsEncryption"


''' <summary>
''' Encrypts and decrypts streams, byte arrays and strings with Rijndael using a 256-bit block, the
''' current key and the fixed IV from GetDefaultIV; AsciiEncrypt and AsciiDecrypt are a separate
''' character shift.
''' </summary>
Friend Class clsEncryption

  '----------------------------------------------------------------------------------------------------------------------------------
#Region "Declarations"

  Private ReadOnly cENCRYPTIONBLOCKSIZE As Integer
  Private ReadOnly cENCRYPTIONSTRENGTH As Integer
  Private ReadOnly cSTREAMBUFFERSIZE As Integer

  ''' <summary>
  ''' Key bytes shared by every encrypt and decrypt call; they start as GetDefaultKey and change
  ''' only through Key.
  ''' </summary>
  Private m_bytKey As Byte()
  Private m_objRijndaelManaged As System.Security.Cryptography.RijndaelManaged
  Private m_objUnicodeConverter As System.Text.UnicodeEncoding
  Private m_intStreamBufferSize As Integer

#End Region

#Region "Properties"

  ''' <summary>
  ''' Stores the UTF-16 bytes of the text, two per character, so Rijndael's 16, 24 or 32 byte key
  ''' lengths need 8, 12 or 16 characters; other lengths fail when the next transform is created.
  ''' </summary>
  Public WriteOnly Property Key() As String
    '----------------------------------------------------------------------------------------------------------------------------------
    Set(ByVal Value As String)
      m_bytKey = m_objUnicodeConverter.GetBytes(Value)
    End Set
  End Property

  '----------------------------------------------------------------------------------------------------------------------------------
  Public Property StreamBufferSize() As Integer
    '----------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_intStreamBufferSize
    End Get
    Set(ByVal Value As Integer)
      ' Values under 256 are raised to 256, so 100 gives 256 while 4096 is kept; the size is only
      ' used for the BufferedStream in the byte-array overloads.
      If Value < 256 Then
        m_intStreamBufferSize = 256
      Else
        m_intStreamBufferSize = Value
      End If
    End Set
  End Property

#End Region

#Region "Constructors"

  Public Sub New(Optional ByVal blnInternalKey As Boolean = False)

    m_objUnicodeConverter = New System.Text.UnicodeEncoding
    m_objRijndaelManaged = New System.Security.Cryptography.RijndaelManaged
    ' 1024 is the buffer size until StreamBufferSize is set.
    m_intStreamBufferSize = 1024
    m_bytKey = GetDefaultKey()

  End Sub

#End Region

#Region "Methods"

  '----------------------------------------------------------------------------------------------------------------------------------
  Public Function Encrypt(ByVal inStream As System.IO.Stream, ByVal outStream As System.IO.Stream) As System.IO.Stream
    Dim objRijndaelManaged As System.Security.Cryptography.RijndaelManaged
    Dim objCryptoStream As System.Security.Cryptography.CryptoStream
    Dim objCryptoTransform As System.Security.Cryptography.ICryptoTransform
    Dim objStreamWriter As System.IO.StreamWriter

    objRijndaelManaged = New System.Security.Cryptography.RijndaelManaged
    ' A 256-bit block needs a 32-byte IV, which is the length GetDefaultIV returns; mode and
    ' padding stay at RijndaelManaged's defaults, CBC with PKCS7.
    objRijndaelManaged.BlockSize = 256
    objCryptoTransform = objRijndaelManaged.CreateEncryptor(m_bytKey, GetDefaultIV())
    ' Write mode: bytes written to the CryptoStream come out encrypted into outStream.
    objCryptoStream = New System.Security.Cryptography.CryptoStream(outStream, objCryptoTransform, System.Security.Cryptography.CryptoStreamMode.Write)
    objStreamWriter = New System.IO.StreamWriter(objCryptoStream)

    ' CopyTo drives the whole input through; the last padded block is only written when the
    ' CryptoStream is closed.
    inStream.CopyTo(objCryptoStream)
    ' Disposing the StreamWriter closes the CryptoStream under it, which writes the final block
    ' and closes outStream as well, so the returned stream is already closed.
    objStreamWriter.Dispose()
    objCryptoStream.Dispose()

    Return outStream
  End Function
  '----------------------------------------------------------------------------------------------------------------------------------
  Public Function Decrypt(ByVal inStream As System.IO.Stream, ByVal outStream As System.IO.Stream) As System.IO.Stream
    Dim objRijndaelManaged As System.Security.Cryptography.RijndaelManaged
    Dim objCryptoStream As System.Security.Cryptography.CryptoStream
    Dim objCryptoTransform As System.Security.Cryptography.ICryptoTransform
    Dim objStreamWriter As System.IO.StreamWriter

    objRijndaelManaged = New System.Security.Cryptography.RijndaelManaged
    objRijndaelManaged.BlockSize = 256
    objCryptoTransform = objRijndaelManaged.CreateDecryptor(m_bytKey, GetDefaultIV())
    ' Read mode: reading the CryptoStream pulls cipher bytes from inStream and yields plain bytes;
    ' a wrong key or IV can surface as a CryptographicException on the final padded block.
    objCryptoStream = New System.Security.Cryptography.CryptoStream(inStream, objCryptoTransform, System.Security.Cryptography.CryptoStreamMode.Read)
    objStreamWriter = New System.IO.StreamWriter(outStream)
    objCryptoStream.CopyTo(outStream)
    ' Disposing the StreamWriter closes outStream, which flushes a BufferedStream into the memory
    ' stream under it; disposing the CryptoStream then closes inStream.
    objStreamWriter.Dispose()
    objCryptoStream.Dispose()

    Return outStream
  End Function
  ''' <summary>
  ''' Maps each character by ranges: codes below 32 become 0; 32 to 97 go up by intAdj, 98 to 122 go
  ''' down, above 122 go up; a result past 125 drops by 94 and one below 32 rises by 94, once only.
  ''' </summary>
  Public Function AsciiEncrypt(ByVal strIn As String)


    Dim byt As Byte
    Dim bytNew As Integer

    Dim w As Integer
    Dim intAdj As Integer = 189
    Dim intFirstChar As Integer = 32
    Dim intLastChar As Integer = 125

    Dim arrStrBytes As Byte()
    Dim intStrLen As Integer

    arrStrBytes = System.Text.ASCIIEncoding.ASCII.GetBytes(strIn)
    ' ASCII gives one byte per character, so the string length matches the array length;
    ' characters outside ASCII arrive as '?'.
    intStrLen = strIn.Length - 1
    For w = 0 To intStrLen

      byt = arrStrBytes.GetValue(w)

      If byt >= intFirstChar Then
        If byt <= 97 Then
          bytNew = byt + intAdj
          If bytNew > intLastChar Then
            ' Example: 'A' (65) becomes 254, then 32 + (254 - 126) = 160.
            bytNew = intFirstChar + (bytNew - (intLastChar + 1))
          End If
        Else
          If byt <= 122 Then
            bytNew = byt - intAdj
            If bytNew < intFirstChar Then
              ' Example: 'd' (100) becomes -89, then 125 - (31 - -89) = 5.
              bytNew = intLastChar - ((intFirstChar - 1) - bytNew)
            End If
          Else
            bytNew = byt + intAdj
            If bytNew > intLastChar Then
              bytNew = intFirstChar + (bytNew - (intLastChar + 1))
            End If
          End If
        End If
      Else
        bytNew = 0
      End If

      arrStrBytes.SetValue(CByte(bytNew), w)
    Next

    Return ASCIIEncoding.ASCII.GetString(arrStrBytes)


  End Function
  '----------------------------------------------------------------------------------------------------------------------------------
  Public Function Encrypt(ByVal inString As String) As String
    '----------------------------------------------------------------------------------------------------------------------------------
    Dim arrIn As Byte(), arrOut As Byte()
    ' The string is encrypted as its UTF-16 bytes and the cipher bytes are read back as UTF-16
    ' text; ciphertext is a multiple of 32 bytes, so "abc" (6 bytes) becomes one 32-byte block.
    arrIn = m_objUnicodeConverter.GetBytes(inString)
    arrOut = Encrypt(arrIn)
    AsciiEncrypt(m_objUnicodeConverter.GetString(arrOut))

    Return m_objUnicodeConverter.GetString(arrOut)

  End Function
  ''' <summary>
  ''' Runs the same ranges and wrap rules as AsciiEncrypt with intAdj 187; for example 'A' (65)
  ''' becomes 252, then 252 - 94 = 158.
  ''' </summary>
  Public Function AsciiDecrypt(ByVal strIn As String) As String


    Dim byt As Byte
    Dim bytNew As Integer

    Dim w As Integer
    Dim intAdj As Integer = 187
    Dim intFirstChar As Integer = 32
    Dim intLastChar As Integer = 125

    Dim arrStrBytes As Byte()
    Dim intStrLen As Integer

    arrStrBytes = System.Text.ASCIIEncoding.ASCII.GetBytes(strIn)
    intStrLen = strIn.Length - 1
    For w = 0 To intStrLen

      byt = arrStrBytes.GetValue(w)

      If byt >= intFirstChar Then
        If byt <= 97 Then
          bytNew = byt + intAdj
          If bytNew > intLastChar Then
            bytNew = intFirstChar + (bytNew - (intLastChar + 1))
          End If
        Else
          If byt <= 122 Then
            bytNew = byt - intAdj
            If bytNew < intFirstChar Then
              bytNew = intLastChar - ((intFirstChar - 1) - bytNew)
            End If
          Else
            bytNew = byt + intAdj
            If bytNew > intLastChar Then
              bytNew = intFirstChar + (bytNew - (intLastChar + 1))
            End If
          End If
        End If
      Else
        bytNew = 0
      End If

      arrStrBytes.SetValue(CByte(bytNew), w)
    Next

    Return ASCIIEncoding.ASCII.GetString(arrStrBytes)


  End Function
  '----------------------------------------------------------------------------------------------------------------------------------
  Public Function Decrypt(ByVal inString As String) As String
    Dim arrIn As Byte(), arrOut As Byte()
    ' Takes the UTF-16 bytes of the text, which must be exactly the cipher bytes that
    ' Encrypt(String) produced, decrypts them and reads the result as UTF-16.
    arrIn = m_objUnicodeConverter.GetBytes(inString)
    arrOut = Decrypt(arrIn)
    AsciiDecrypt(m_objUnicodeConverter.GetString(arrOut))

    Return m_objUnicodeConverter.GetString(arrOut)

  End Function
  '----------------------------------------------------------------------------------------------------------------------------------
  Public Function EncryptBase64(ByVal inString As String) As String
    ' Encrypts the UTF-16 bytes and carries the cipher bytes as Base64, so DecryptBase64 gets back
    ' the exact bytes to decrypt.
    Return Convert.ToBase64String(Encrypt(m_objUnicodeConverter.GetBytes(inString)))
  End Function
  '----------------------------------------------------------------------------------------------------------------------------------
  Public Function DecryptBase64(ByVal inString As String) As String
    Return m_objUnicodeConverter.GetString(Decrypt(Convert.FromBase64String(inString)))
  End Function
  '----------------------------------------------------------------------------------------------------------------------------------
  Public Function Encrypt(ByVal inBytes As Byte()) As Byte()
    Dim arrOut As Byte()
    Using objMemoryStream As New System.IO.MemoryStream
      Using objBufferStream As New System.IO.BufferedStream(objMemoryStream, m_intStreamBufferSize)
        Encrypt(New System.IO.MemoryStream(inBytes), objBufferStream)
      End Using
      ' Encrypt has already closed both streams; MemoryStream.ToArray still works after closing,
      ' so the bytes are read here.
      arrOut = objMemoryStream.ToArray()
    End Using
    Return arrOut

  End Function
  '----------------------------------------------------------------------------------------------------------------------------------
  Public Function Decrypt(ByVal inBytes As Byte()) As Byte()
    Dim arrOut As Byte()

    Using objMemoryStream As New System.IO.MemoryStream
      Using objBufferStream As New System.IO.BufferedStream(objMemoryStream, m_intStreamBufferSize)
        Decrypt(New System.IO.MemoryStream(inBytes), objBufferStream)
      End Using
      ' Decrypt closed the buffered stream as well, and ToArray still returns the MemoryStream's
      ' contents.
      arrOut = objMemoryStream.ToArray()
    End Using

    Return arrOut
  End Function
  Private Function GetDefaultKey() As Byte()
  '----------------------------------------------------------------------------------------------------------------------------------
    ' The deployment's 16-byte key goes here.
    Return New Byte(15) {}
  End Function
  '----------------------------------------------------------------------------------------------------------------------------------
  Private Function GetDefaultIV() As Byte()
  '----------------------------------------------------------------------------------------------------------------------------------
    Return New Byte() {64, 75, 10, 14, 164, 135, 128, 14, 94, 18, 32, 98, 11, 18, 232, 184, 174, 114, 64, 18, 32, 174, 34, 99, 9, 19, 64, 164, 57, 20, 13, 98}
  End Function

#End Region

End Class
#End Region

#End Region
