Option Strict On

Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Rijndael encryption of byte arrays, streams and UTF-16 strings, using a 256-bit block and the
''' fixed IV from GetDefaultIV.
''' </summary>
Class clsEncryption

    Private Readonly cENCRYPTIONBLOCKSIZE As Integer
    Private Readonly cENCRYPTIONSTRENGTH As Integer
    Private Readonly cSTREAMBUFFERSIZE As Integer


    '-------------------------------------------------------------------------------**	
    '   NAME:
    '           clsEncryption
    '   DESCRIPTION:
    '           Encrypts/Decrypts a byte array or UniCode string using the Rijndael 
    '           Encryption Algorithm.  
    '           You must set the private and public key values in GetDefaultKey and 
    '           GetDefaultIV for the class to work.  
    '           
    '           64 digit hex numbers may be generated at:
    '               http://www.grc.com/passwords.htm
    '   CONSTANTS:
    '           cENCRYPTIONSTRENGTH   -  Rijndael key length defaults to 128 bits.   
    '                                   Multiply by 8 to calculate the number of bits 
    '                                   that you will get.
    '           cENCRYPTIONBLOCKSIZE  -  The Rijndael block length defaults to 256 bits.
    '                                   Multiply by 8 to calculate the number of 
    '                                   bits that you will get.
    '           cSTREAMBUFFERSIZE -  Stream processing is slower than
    '                                   array processing so best used for large
    '                                   data sets and wide bandwidths.  Set this
    '                                   to the size of the buffer where buffer 
    '                                   processing would be faster than stream
    '                                   processing
    '   PUBLIC FUNCTIONS:
    '           Encrypt  -  Perform Block en/decryption based on passed parameters  
    '           Decrypt  -  Perform Block en/decryption based on passed parameters
    '           EncryptBase64  -  Perform Block en/decryption based on passed parameters
    '           DecryptBase64  -  Perform Block en/decryption based on passed parameters
    '           EncryptStream  -  Perform Stream en/decryption based on passed  
    '                               parameters
    '           DecryptStream  -  Perform Stream en/decryption based on passed 
    '                               parameters
    '   PRIVATE FUNCTIONS:
    '           GetDefaultKey   -   Returns the private key
    '           GetDefaultIV    -   Returns the public key
    '-------------------------------------------------------------------------------**


    Private m_bytKey As Byte()
    Private m_objRijndaelManaged As System.Security.Cryptography.RijndaelManaged
    Private m_objUnicodeConverter As System.Text.UnicodeEncoding
    Private m_intStreamBufferSize As Integer


    'sets key for encryption class 
    Public WriteOnly Property Key() As String
        Set(ByVal Value As String)
            ' The value must be Base64 for a 16, 24 or 32 byte key. Other lengths throw
            ' CryptographicException.
            m_objRijndaelManaged.Key = Convert.FromBase64String(Value)
        End Set
    End Property

    Public Property StreamBufferSize() As Integer
        Get
            Return m_intStreamBufferSize
        End Get
        Set(ByVal Value As Integer)
            m_intStreamBufferSize = Value
        End Set
    End Property

    Public Sub New(Optional ByVal blnInternalKey As Boolean = False)
        cENCRYPTIONBLOCKSIZE = 256
        cENCRYPTIONSTRENGTH = 128
        ' 1024 * 8 = 8192 bytes are read per pass by the stream methods.
        cSTREAMBUFFERSIZE = 1024 * 8

        m_objRijndaelManaged = New System.Security.Cryptography.RijndaelManaged()
        m_objUnicodeConverter = New System.Text.UnicodeEncoding()

        'Check whether internal key is to be used.  If so set the key value to default key.
        If (blnInternalKey = True) Then
            ' Without the internal key, RijndaelManaged makes up a random key of its own. Data
            ' from such an instance can only be decrypted by another instance after Key is set to
            ' the same value.
            m_objRijndaelManaged.Key = GetDefaultKey()
        End If

        'set the algorithm block size & initialization vector.
        m_objRijndaelManaged.BlockSize = cENCRYPTIONBLOCKSIZE
        ' The IV is assigned after BlockSize because its length must match the current block size:
        ' 256 / 8 = 32 bytes. Assigning it first would be checked against the default 16-byte
        ' block and throw.
        m_objRijndaelManaged.IV = GetDefaultIV()

        'set the stream processing buffer size using the constant value passed at the top.
        m_intStreamBufferSize = cSTREAMBUFFERSIZE
    End Sub

    Public Function Encrypt(ByVal inStream As System.IO.Stream, ByVal outStream As System.IO.Stream) As System.IO.Stream

        Dim objRijndaelEncrypt As System.Security.Cryptography.ICryptoTransform = m_objRijndaelManaged.CreateEncryptor()
        Dim objCryptoStream As CryptoStream

        Try

            objCryptoStream = New CryptoStream(outStream, objRijndaelEncrypt, CryptoStreamMode.Write)

            ' New Byte(n) {} gives n + 1 elements, e.g. 8193 for the default size. Read never
            ' fills more than m_intStreamBufferSize of them.
            Dim objBuffer As Byte() = New Byte(m_intStreamBufferSize) {}
            Dim intBytesIn As Int32

            While True
                ' Read returns 0 only at the end of the stream. A short read is not the end, so
                ' the loop keeps going.
                intBytesIn = inStream.Read(objBuffer, 0, m_intStreamBufferSize)
                If intBytesIn = 0 Then

                    Exit While
                Else
                    ' Ciphertext is written to outStream as it passes through the CryptoStream.
                    objCryptoStream.Write(objBuffer, 0, intBytesIn)

                End If
            End While

            ' Pads and writes the last block. Without it outStream lacks the final block. It may
            ' be called only once per CryptoStream.
            objCryptoStream.FlushFinalBlock()
            Return outStream
        Catch
            Throw
        Finally

            'dispose of the object
            If Not (objRijndaelEncrypt Is Nothing) Then
                objRijndaelEncrypt.Dispose()
            End If
        End Try

    End Function

    Public Function Decrypt(ByVal inStream As System.IO.Stream, ByVal outStream As System.IO.Stream) As System.IO.Stream

        Dim objRijndaelDecrypt As System.Security.Cryptography.ICryptoTransform = m_objRijndaelManaged.CreateDecryptor()
        Dim objCryptoStream As CryptoStream

        Try

            objCryptoStream = New CryptoStream(outStream, objRijndaelDecrypt, CryptoStreamMode.Write)

            Dim objBuffer As Byte() = New Byte(m_intStreamBufferSize) {}
            Dim intByteCount As Int32

            While (True)
                intByteCount = inStream.Read(objBuffer, 0, m_intStreamBufferSize)
                If intByteCount = 0 Then

                    Exit While
                Else
                    objCryptoStream.Write(objBuffer, 0, intByteCount)
                End If

            End While

            objCryptoStream.FlushFinalBlock()
            Return outStream

        Catch
            Throw
        Finally

            'Dispose of the object
            If Not (objRijndaelDecrypt Is Nothing) Then
                objRijndaelDecrypt.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' The String overloads are aliases for the Base64 forms.
    ''' </summary>
    Public Function Encrypt(ByVal inString As String) As String
        Return EncryptBase64(inString)


    End Function

    Public Function Decrypt(ByVal inString As String) As String
        Return DecryptBase64(inString)

    End Function

    Public Function EncryptBase64(ByVal inString As String) As String
        ' Text is encoded as UTF-16 before encryption, so DecryptBase64 must decode the same way.
        ' Example: "ab" is 4 bytes, padded to one 32-byte block, which is 44 Base64 characters. An
        ' empty string still gives one full padded block.
        Return Convert.ToBase64String(Encrypt(m_objUnicodeConverter.GetBytes(inString)))

    End Function

    Public Function DecryptBase64(ByVal inString As String) As String
        On Error GoTo Errorhandler

        ' Bad Base64, a wrong key or bad padding ends up here. Decrypt(Byte()) then yields
        ' Nothing, GetString fails, and the handler returns an empty string.
        Return m_objUnicodeConverter.GetString(Decrypt(Convert.FromBase64String(inString)))
        Exit Function

Errorhandler:
        DecryptBase64 = ""

    End Function

    Public Function Encrypt(ByVal inBytes As Byte()) As Byte()
        Dim objRijndaelEncrypt As System.Security.Cryptography.ICryptoTransform = m_objRijndaelManaged.CreateEncryptor()
        Dim objCryptoStream As CryptoStream

        Try

            Dim objMemoryStream As System.IO.MemoryStream = New MemoryStream()

            'Create Crypto stream for the memory stream and the type of cryptography wanted
            objCryptoStream = New CryptoStream(objMemoryStream, objRijndaelEncrypt, CryptoStreamMode.Write)
            'Write the data to the crypto stream
            objCryptoStream.Write(inBytes, 0, inBytes.Length)
            'Flush the final block
            objCryptoStream.FlushFinalBlock()
            'return the encrypted data as an array of bytes
            Return objMemoryStream.ToArray()

        Catch

        Finally
            'Dispose of the crypto object
            If Not (objRijndaelEncrypt) Is Nothing Then
                objRijndaelEncrypt.Dispose()
            End If
            'close the crypto stream
            If Not (objCryptoStream Is Nothing) Then
                ' Closing the CryptoStream also closes objMemoryStream. ToArray has already run in
                ' the Try block by then.
                objCryptoStream.Close()
            End If


        End Try
    End Function

    Public Function Decrypt(ByVal inBytes As Byte()) As Byte()
        Dim objRijndaelDecrypt As System.Security.Cryptography.ICryptoTransform = m_objRijndaelManaged.CreateDecryptor()
        Dim objCryptoStream As CryptoStream

        Try

            Dim objMemoryStream As System.IO.MemoryStream = New MemoryStream()
            'Create Crypto stream for the memory stream and the type of cryptography wanted
            objCryptoStream = New CryptoStream(objMemoryStream, objRijndaelDecrypt, CryptoStreamMode.Write)
            'Write the data to the crypto stream
            objCryptoStream.Write(inBytes, 0, inBytes.Length)
            'Flush the objects final block
            objCryptoStream.FlushFinalBlock()
            'Return the decrypted data as an array of bytes
            Return objMemoryStream.ToArray()

        Catch

        Finally
            'Dispose of the Decrypted object
            If Not (objRijndaelDecrypt) Is Nothing Then
                objRijndaelDecrypt.Dispose()
            End If
            'close the crypto stream
            If Not (objCryptoStream) Is Nothing Then
                ' A wrong key or corrupt padding makes FlushFinalBlock throw. That error is
                ' caught, and the function returns Nothing.
                objCryptoStream.Close()
            End If

        End Try
    End Function

    Private Function GetDefaultKey() As Byte()
        'REM: IF THIS KEY IS CHANGED, CHANGE THE ONE IN CLSENCRYPT.VB in TORMEVEL Pro 

        ' ** PLEASE CHANGE THE KEY FOR YOURSELF
        Return Convert.FromBase64String("<DEFAULT_KEY_BASE64>")

    End Function

    ''' <summary>
    ''' The IV must be 32 bytes to match the 256-bit block size. Any other length throws when New
    ''' assigns it.
    ''' </summary>
    Private Function GetDefaultIV() As Byte()
        'REM: IF THIS KEY IS CHANGED, CHANGE THE ONE IN CLSENCRYPT.VB in TORMEVEL Pro 

        ' ** PLEASE CHANGE THE KEY FOR YOURSELF
        Return Convert.FromBase64String("<DEFAULT_IV_BASE64>")

    End Function
End Class
