' **************************************************************************
'	Stand-in for WSE 2.0 (Microsoft.Web.Services2, not available): the
'	security header of a SOAP message in this stand-in's own format, written
'	by WebServicesClientProtocol and read by WebServicesExtension.
'
'	<wsse:Security>
'	  <wsu:Timestamp><wsu:Created/><wsu:Expires/></wsu:Timestamp>
'	  <wsse:UsernameToken wsu:Id>  Username, Password (SHA-1 digest of
'	      nonce + created + password, base64), Nonce (base64), wsu:Created
'	  <wsse:Signature TokenId>  HMAC-SHA1 of the soap:Body, keyed by the
'	      token's password and nonce (base64)
'	</wsse:Security>
'	<wse:Attachments><wse:Attachment ContentType>base64</wse:Attachment>
' **************************************************************************
Friend Module SecurityHeader

    Private Const cSOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const cWSSE As String = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"
    Private Const cWSU As String = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"
    Private Const cWSE As String = "urn:Microsoft.Web.Services2:Attachments"

    ''' <summary>How old a token may be, and how long its nonce is remembered, in seconds.</summary>
    Private Const cTOKEN_TTL As Integer = 300

    Private ReadOnly m_colNonces As New Dictionary(Of String, DateTime)

    Friend Function PasswordDigest(ByVal arrNonce() As Byte, ByVal dtCreated As DateTime, ByVal strPassword As String) As String
        Dim arrCreated() As Byte = Encoding.UTF8.GetBytes(XmlConvert.ToString(dtCreated, XmlDateTimeSerializationMode.Utc))
        Dim arrPassword() As Byte = Encoding.UTF8.GetBytes(strPassword)
        Using objSHA1 As SHA1 = SHA1.Create()
            Return Convert.ToBase64String(objSHA1.ComputeHash(arrNonce.Concat(arrCreated).Concat(arrPassword).ToArray()))
        End Using
    End Function

    ''' <summary>
    ''' In this stub the body signature is a bare wsse:Signature element holding a Base64 HMAC-SHA1
    ''' of the body's OuterXml, keyed by the token's password bytes followed by its nonce. WSE 2.0's
    ''' MessageSignature instead writes an XML Signature, with SignedInfo, references and a
    ''' SignatureValue.
    ''' </summary>
    Private Function BodySignature(ByVal objBody As XmlElement, ByVal objToken As UsernameToken) As String
        Using objHMAC As New HMACSHA1(Encoding.UTF8.GetBytes(objToken.Password).Concat(objToken.Nonce).ToArray())
            Return Convert.ToBase64String(objHMAC.ComputeHash(Encoding.UTF8.GetBytes(objBody.OuterXml)))
        End Using
    End Function

    Private Function AddElement(ByVal objParent As XmlElement, ByVal strPrefix As String, ByVal strName As String, ByVal strNamespace As String, Optional ByVal strText As String = Nothing) As XmlElement
        Dim objElement As XmlElement = objParent.OwnerDocument.CreateElement(strPrefix, strName, strNamespace)
        If strText IsNot Nothing Then objElement.InnerText = strText
        objParent.AppendChild(objElement)
        Return objElement
    End Function

    ''' <summary>Writes the context's tokens, signatures, timestamp and attachments into the message's header.</summary>
    Friend Sub Write(ByVal objDocument As XmlDocument, ByVal objContext As SoapContext)
        Dim objNames As New XmlNamespaceManager(objDocument.NameTable)
        objNames.AddNamespace("soap", cSOAP)
        Dim objBody As XmlElement = CType(objDocument.SelectSingleNode("/soap:Envelope/soap:Body", objNames), XmlElement)
        Dim objHeader As XmlElement = CType(objDocument.SelectSingleNode("/soap:Envelope/soap:Header", objNames), XmlElement)
        If objHeader Is Nothing Then objHeader = CType(objBody.ParentNode.InsertBefore(objDocument.CreateElement("soap", "Header", cSOAP), objBody), XmlElement)

        Dim dtNow As DateTime = DateTime.UtcNow
        Dim objSecurity As XmlElement = AddElement(objHeader, "wsse", "Security", cWSSE)
        objSecurity.SetAttribute("xmlns:wsu", cWSU)
        Dim objTimestamp As XmlElement = AddElement(objSecurity, "wsu", "Timestamp", cWSU)
        AddElement(objTimestamp, "wsu", "Created", cWSU, XmlConvert.ToString(dtNow, XmlDateTimeSerializationMode.Utc))
        AddElement(objTimestamp, "wsu", "Expires", cWSU, XmlConvert.ToString(dtNow.AddMilliseconds(objContext.Security.Timestamp.TimeToLive), XmlDateTimeSerializationMode.Utc))

        For Each objToken As UsernameToken In objContext.Security.Tokens.OfType(Of UsernameToken)()
            objToken.Nonce = Guid.NewGuid.ToByteArray()
            objToken.Created = New DateTime(dtNow.Ticks - dtNow.Ticks Mod TimeSpan.TicksPerSecond, DateTimeKind.Utc)
            Dim objElement As XmlElement = AddElement(objSecurity, "wsse", "UsernameToken", cWSSE)
            objElement.SetAttribute("Id", cWSU, objToken.Id)
            AddElement(objElement, "wsse", "Username", cWSSE, objToken.Username)
            AddElement(objElement, "wsse", "Password", cWSSE, PasswordDigest(objToken.Nonce, objToken.Created, objToken.Password))
            AddElement(objElement, "wsse", "Nonce", cWSSE, Convert.ToBase64String(objToken.Nonce))
            AddElement(objElement, "wsu", "Created", cWSU, XmlConvert.ToString(objToken.Created, XmlDateTimeSerializationMode.Utc))
        Next
        For Each objSignature As MessageSignature In objContext.Security.Elements.OfType(Of MessageSignature)()
            Dim objToken As UsernameToken = TryCast(objSignature.SigningToken, UsernameToken)
            If objToken Is Nothing OrElse (objSignature.SignatureOptions And SignatureOptions.IncludeSoapBody) = 0 Then Continue For
            AddElement(objSecurity, "wsse", "Signature", cWSSE, BodySignature(objBody, objToken)).SetAttribute("TokenId", objToken.Id)
        Next

        ' In this stub each attachment is copied from its stream's start and written as Base64
        ' text into a wse:Attachments element of the SOAP header. WSE 2.0 instead sends a
        ' context's attachments as DIME records outside the envelope.
        If objContext.Attachments.Count = 0 Then Exit Sub
        Dim objAttachments As XmlElement = AddElement(objHeader, "wse", "Attachments", cWSE)
        For Each objAttachment As Attachments.Attachment In objContext.Attachments
            Dim objBuffer As New IO.MemoryStream
            objAttachment.Stream.Position = 0
            objAttachment.Stream.CopyTo(objBuffer)
            AddElement(objAttachments, "wse", "Attachment", cWSE, Convert.ToBase64String(objBuffer.ToArray())).SetAttribute("ContentType", objAttachment.ContentType)
        Next
    End Sub

    ''' <summary>
    ''' The context of a request: its username tokens checked through objManager (digest, age and
    ''' a nonce not seen before), its body signatures checked with their token, its attachments.
    ''' A message past its timestamp or failing a check is refused with a SOAP fault.
    ''' </summary>
    Friend Function Read(ByVal objDocument As XmlDocument, ByVal objManager As UsernameTokenManager) As SoapContext
        Dim objContext As New SoapContext
        Dim objNames As New XmlNamespaceManager(objDocument.NameTable)
        objNames.AddNamespace("soap", cSOAP)
        objNames.AddNamespace("wsse", cWSSE)
        objNames.AddNamespace("wsu", cWSU)
        objNames.AddNamespace("wse", cWSE)
        Dim dtNow As DateTime = DateTime.UtcNow

        Dim objSecurity As XmlNode = objDocument.SelectSingleNode("/soap:Envelope/soap:Header/wsse:Security", objNames)
        If objSecurity IsNot Nothing Then
            Dim objExpires As XmlNode = objSecurity.SelectSingleNode("wsu:Timestamp/wsu:Expires", objNames)
            If objExpires IsNot Nothing AndAlso XmlConvert.ToDateTime(objExpires.InnerText, XmlDateTimeSerializationMode.Utc) < dtNow Then Refuse("The message has expired.")

            Dim colTokens As New Dictionary(Of String, UsernameToken)
            For Each objElement As XmlElement In objSecurity.SelectNodes("wsse:UsernameToken", objNames)
                Dim objToken As New UsernameToken(objElement.SelectSingleNode("wsse:Username", objNames).InnerText, _
                 Convert.FromBase64String(objElement.SelectSingleNode("wsse:Nonce", objNames).InnerText), _
                 XmlConvert.ToDateTime(objElement.SelectSingleNode("wsu:Created", objNames).InnerText, XmlDateTimeSerializationMode.Utc), _
                 objElement.SelectSingleNode("wsse:Password", objNames).InnerText) With {.Id = objElement.GetAttribute("Id", cWSU)}
                If Math.Abs((dtNow - objToken.Created).TotalSeconds) > cTOKEN_TTL Then Refuse("The security token has expired.")
                objManager.VerifyToken(objToken)
                RememberNonce(objToken, dtNow)
                colTokens(objToken.Id) = objToken
                objContext.Security.Tokens.Add(objToken)
            Next

            Dim objBody As XmlElement = CType(objDocument.SelectSingleNode("/soap:Envelope/soap:Body", objNames), XmlElement)
            For Each objElement As XmlElement In objSecurity.SelectNodes("wsse:Signature", objNames)
                Dim objToken As UsernameToken = Nothing
                If Not colTokens.TryGetValue(objElement.GetAttribute("TokenId"), objToken) OrElse BodySignature(objBody, objToken) <> objElement.InnerText Then
                    Refuse("The signature of the message body is not valid.")
                End If
                objContext.Security.Elements.Add(New MessageSignature(objToken))
            Next
        End If

        For Each objElement As XmlElement In objDocument.SelectNodes("/soap:Envelope/soap:Header/wse:Attachments/wse:Attachment", objNames)
            objContext.Attachments.Add(New Attachments.Attachment(objElement.GetAttribute("ContentType"), New IO.MemoryStream(Convert.FromBase64String(objElement.InnerText))))
        Next
        Return objContext
    End Function

    ''' <summary>Refuses a nonce seen before; nonces are forgotten once their tokens are too old to pass.</summary>
    Private Sub RememberNonce(ByVal objToken As UsernameToken, ByVal dtNow As DateTime)
        Dim strKey As String = objToken.Username & "|" & Convert.ToBase64String(objToken.Nonce)
        SyncLock m_colNonces
            For Each strOld As String In m_colNonces.Where(Function(objEntry) objEntry.Value < dtNow).Select(Function(objEntry) objEntry.Key).ToList()
                m_colNonces.Remove(strOld)
            Next
            If m_colNonces.ContainsKey(strKey) Then Refuse("The message has been received before.")
            m_colNonces(strKey) = objToken.Created.AddSeconds(2 * cTOKEN_TTL)
        End SyncLock
    End Sub

    Private Sub Refuse(ByVal strMessage As String)
        Throw New SoapException(strMessage, SoapException.ClientFaultCode)
    End Sub

End Module
