Imports System.Web.UI.WebControls

Public Class ucText

    Inherits TORMEVEL.clsMaskUserControlBase

#Region " Declarations "
    Private m_intMaxLength As Integer 'The maximum number of characters allowed
    Private m_strValue As String 'The current value of the text control
    Private m_blnMultiLine As Boolean 'Indicates whether the text control can host multiline text
#End Region

#Region " Windows Form Designer generated code "

    Private designerPlaceholderDeclaration As System.Object

    'Required by the Web Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

#Region " Public Properties "
    Public Property MaxLength() As Integer
        Get
            Return m_intMaxLength
        End Get
        Set(ByVal Value As Integer)
            m_intMaxLength = Value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the text box changes which control SetValue reads from.
    ''' </summary>
    Public Property TextBox() As TextBox
        Get
            Return txtField
        End Get
        Set(ByVal Value As TextBox)
            txtField = Value
        End Set
    End Property

    Public Property MultiLine() As Boolean
        Get
            Return m_blnMultiLine
        End Get
        Set(ByVal Value As Boolean)
            m_blnMultiLine = Value
            ' Setting MultiLine also refreshes the stored value from txtField, so the text box
            ' must already exist when this is set.
            SetValue()
        End Set
    End Property

    Public Property ButtonSpellCheck() As ImageButton
        Get
            Return btnSpellCheck
        End Get
        Set(ByVal Value As ImageButton)
            btnSpellCheck = Value
        End Set
    End Property

#End Region

#Region "  Page Functions  "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
    End Sub

#End Region

#Region " Abstract Methods - Implemented "

    ''' <summary>
    ''' Copies the text as it is. MaxLength and MultiLine are not applied here.
    ''' </summary>
    Public Overrides Sub SetValue()
        MaskControlValue.Text = txtField.Text
    End Sub

    ''' <summary>The field's value in the text box, as long as the field allows; several lines for a long field.</summary>
    Public Overrides Sub Initialize()
        txtField.Text = MaskControlValue.Text
        If m_objMask.Field.Length > 0 Then txtField.MaxLength = m_objMask.Field.Length
        If m_objMask.Field.Length > 255 Then txtField.TextMode = TextBoxMode.MultiLine
        txtField.ReadOnly = IsReadOnly
    End Sub

    Public Overrides Sub CreateScripts()

        If Left(m_objMask.MaskType.ToString, 1) = "R" Then

        End If

    End Sub
#End Region

#Region "  Text Changes  "

    ''' <summary>
    ''' This fires only when the posted text changed, so an untouched field keeps its last stored
    ''' value.
    ''' </summary>
    Private Sub txtField_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtField.TextChanged
        SetValue()
    End Sub

#End Region

End Class
