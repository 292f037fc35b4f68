' **************************************************************************
'	Stand-in for K1Controls.ImageButton (K1Controls library, not available):
'	an image button whose FunctionOnClick is rendered as its client click
'	script and whose Text is public.
' **************************************************************************
Public Class ImageButton
    Inherits System.Web.UI.WebControls.ImageButton

    ''' <summary>Client script run on click; what it returns is handed back to the browser's click.</summary>
    Public Property FunctionOnClick() As String
        Get
            Return Me.OnClientClick
        End Get
        Set(ByVal Value As String)
            Me.OnClientClick = Value
        End Set
    End Property

    Public Shadows Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
            Me.AlternateText = Value
        End Set
    End Property

End Class
