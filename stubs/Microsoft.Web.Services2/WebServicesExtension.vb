' **************************************************************************
'	Stand-in for WSE 2.0 (Microsoft.Web.Services2, not available): the SOAP
'	extension a web application registers (system.web/webServices/
'	soapExtensionTypes) so that each request's security header is checked
'	before its web method runs and RequestSoapContext.Current holds it. The
'	username token manager is the type the <microsoft.web.services2> section
'	names under <security><securityTokenManager>.
' **************************************************************************
Public Class WebServicesExtension
    Inherits SoapExtension

    Private Shared m_objTokenManager As UsernameTokenManager
    Private m_objWireStream As Stream
    Private m_objMessageStream As Stream

    Public Overloads Overrides Function GetInitializer(ByVal objMethodInfo As LogicalMethodInfo, ByVal objAttribute As SoapExtensionAttribute) As Object
        Return Nothing
    End Function

    Public Overloads Overrides Function GetInitializer(ByVal objServiceType As Type) As Object
        Return Nothing
    End Function

    Public Overrides Sub Initialize(ByVal objInitializer As Object)
    End Sub

    Public Overrides Function ChainStream(ByVal objStream As Stream) As Stream
        m_objWireStream = objStream
        m_objMessageStream = New MemoryStream
        Return m_objMessageStream
    End Function

    Public Overrides Sub ProcessMessage(ByVal objMessage As SoapMessage)
        Select Case objMessage.Stage
            Case SoapMessageStage.BeforeDeserialize
                If TypeOf objMessage Is SoapServerMessage Then
                    Dim objDocument As New XmlDocument With {.PreserveWhitespace = True}
                    objDocument.Load(m_objWireStream)
                    System.Web.HttpContext.Current.Items(RequestSoapContext.cITEM_KEY) = SecurityHeader.Read(objDocument, TokenManager())
                    objDocument.Save(m_objMessageStream)
                Else
                    m_objWireStream.CopyTo(m_objMessageStream)
                End If
                m_objMessageStream.Position = 0
            Case SoapMessageStage.AfterSerialize
                m_objMessageStream.Position = 0
                m_objMessageStream.CopyTo(m_objWireStream)
        End Select
    End Sub

    ''' <summary>The configured username token manager, made once.</summary>
    Private Shared Function TokenManager() As UsernameTokenManager
        If m_objTokenManager Is Nothing Then
            Dim objSection As XmlNode = CType(System.Web.Configuration.WebConfigurationManager.GetSection("microsoft.web.services2"), XmlNode)
            Dim objElement As XmlElement = CType(objSection?.SelectSingleNode("security/securityTokenManager[contains(@qname, 'UsernameToken')]"), XmlElement)
            ' With no manager configured this stub throws a server fault, whereas WSE falls back
            ' to its own UsernameTokenManager, which checks the name against Windows accounts.
            If objElement Is Nothing Then Throw New SoapException("No username token manager is configured.", SoapException.ServerFaultCode)
            m_objTokenManager = CType(Activator.CreateInstance(Type.GetType(objElement.GetAttribute("type"), True), True), UsernameTokenManager)
        End If
        Return m_objTokenManager
    End Function

End Class

Namespace Configuration

    ''' <summary>Reads the &lt;microsoft.web.services2&gt; section as it stands.</summary>
    Public Class WebServicesConfiguration
        Implements System.Configuration.IConfigurationSectionHandler

        Public Function Create(ByVal objParent As Object, ByVal objContext As Object, ByVal objSection As XmlNode) As Object Implements System.Configuration.IConfigurationSectionHandler.Create
            Return objSection
        End Function

    End Class

End Namespace
