' **************************************************************************
'	Stand-in for WSE 2.0 (Microsoft.Web.Services2, not available): the SOAP
'	context of a message, with its security (tokens, signatures, timestamp)
'	and attachments. On the server RequestSoapContext.Current is the context
'	WebServicesExtension read from the request's header; on the client
'	WebServicesClientProtocol.RequestSoapContext is written into each request.
' **************************************************************************
Public Class SoapContext

    Public ReadOnly Property Security As New Security.Security

    Public ReadOnly Property Attachments As New List(Of Attachments.Attachment)

End Class

''' <summary>The context of the request the current web method answers.</summary>
Public NotInheritable Class RequestSoapContext

    Friend Const cITEM_KEY As String = "Microsoft.Web.Services2.RequestSoapContext"

    ''' <summary>Nothing outside a request, or when the request did not pass WebServicesExtension.</summary>
    Public Shared ReadOnly Property Current As SoapContext
        Get
            If System.Web.HttpContext.Current Is Nothing Then Return Nothing
            Return CType(System.Web.HttpContext.Current.Items(cITEM_KEY), SoapContext)
        End Get
    End Property

End Class
