Imports System.Security.Cryptography

''' <summary>
''' Control for an encrypted text field: the user reads and enters the text, the field keeps it
''' encrypted (clsEncryption).
''' </summary>
Public Class ucEncryptedText
Inherits clsMaskUserControlBase

Private designerPlaceholderDeclaration As System.Object
Private m_intMaxLength As Integer
Private m_strValue As String

<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
End Sub

Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs)
AddHandler txtFieldValue.TextChanged, AddressOf txtFieldValue_TextChanged
End Sub


Public Property MaxLength() As Integer
Get
Return m_intMaxLength
End Get
Set(ByVal Value As Integer)
m_intMaxLength = Value
End Set
End Property

Public Property TextBox() As System.Web.UI.HtmlControls.HtmlInputText
Get

Return txtEncrypted

End Get
Set(ByVal Value As System.Web.UI.HtmlControls.HtmlInputText)
txtEncrypted = Value
End Set
End Property

''' <summary>The stored value decrypted for the user to read and change.</summary>
Public Overrides Sub Initialize()
txtEncrypted.Value = MaskControlValue.Text
txtFieldValue.Text = If(MaskControlValue.Text = "", "", New clsEncryption().DecryptBase64(MaskControlValue.Text))
txtFieldValue.ReadOnly = IsReadOnly
If m_intMaxLength > 0 Then txtFieldValue.MaxLength = m_intMaxLength
End Sub

Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
'put user code to initialize the page here

End Sub

''' <summary>The text entered, encrypted, is the value stored.</summary>
Public Overrides Sub SetValue()
MaskControlValue.Text = If(txtFieldValue.Text = "", "", New clsEncryption().EncryptBase64(txtFieldValue.Text))
txtEncrypted.Value = MaskControlValue.Text
End Sub

Public Overrides Sub CreateScripts()

End Sub

Private Sub txtFieldValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
'Something is required so we know the control has been listed.
SetValue()
End Sub

End Class
