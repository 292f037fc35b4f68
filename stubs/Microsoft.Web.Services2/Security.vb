' **************************************************************************
'	Stand-in for WSE 2.0 (Microsoft.Web.Services2, not available): the
'	security of a SOAP message - its tokens, the elements that use them (a
'	signature of the body) and its timestamp.
' **************************************************************************
Namespace Security

    Public Class Security

        Public ReadOnly Property Tokens As New List(Of Tokens.SecurityToken)

        Public ReadOnly Property Elements As New List(Of ISecurityElement)

        Public ReadOnly Property Timestamp As New Timestamp

    End Class

    Public Interface ISecurityElement
    End Interface

    <Flags()> Public Enum SignatureOptions
        IncludeNone = 0
        IncludeSoapBody = 1
    End Enum

    ''' <summary>A signature of the message made with a token's secret.</summary>
    Public Class MessageSignature
        Implements ISecurityElement

        Public Sub New(ByVal objSigningToken As Tokens.SecurityToken)
            Me.SigningToken = objSigningToken
        End Sub

        Public ReadOnly Property SigningToken As Tokens.SecurityToken

        Public Property SignatureOptions As SignatureOptions = SignatureOptions.IncludeSoapBody

    End Class

    ''' <summary>When the message was made and how long it stays valid.</summary>
    Public Class Timestamp

        ''' <summary>In milliseconds; five minutes unless set.</summary>
        Public Property TimeToLive As Long = 300000

    End Class

End Namespace
