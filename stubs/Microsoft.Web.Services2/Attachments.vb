' **************************************************************************
'	Stand-in for WSE 2.0 (Microsoft.Web.Services2, not available): an
'	attachment sent with a SOAP message.
' **************************************************************************
Namespace Attachments

    Public Class Attachment

        Public Sub New(ByVal strContentType As String, ByVal objStream As System.IO.Stream)
            Me.ContentType = strContentType
            Me.Stream = objStream
        End Sub

        Public ReadOnly Property ContentType As String

        Public ReadOnly Property Stream As System.IO.Stream

    End Class

End Namespace
