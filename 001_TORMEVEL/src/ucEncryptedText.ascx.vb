Imports System.Security.Cryptography

''' <summary>
''' Control for an encrypted text field. It overrides SetValue and CreateScripts from
''' clsMaskUserControlBase but not Initialize, so the base class version of Initialize is the
''' one that runs.
''' </summary>
Public Class ucEncryptedText
Inherits clsMaskUserControlBase

Private designerPlaceholderDeclaration As System.Object
Private m_intMaxLength As Integer
Private m_strValue As String

<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
End Sub

Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs)
End Sub


Public Property MaxLength() As Integer
Get
Return 0
End Get
Set(ByVal Value As Integer)

End Set
End Property

Public Property TextBox() As System.Web.UI.HtmlControls.HtmlInputText
Get

Return Nothing

End Get
Set(ByVal Value As System.Web.UI.HtmlControls.HtmlInputText)

End Set
End Property

Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
'put user code to initialize the page here

End Sub

Public Overrides Sub SetValue()

End Sub

Public Overrides Sub CreateScripts()

End Sub

Private Sub txtFieldValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
'Something is required so we know the control has been listed.
End Sub

End Class
