Imports K1Controls.Controls
Imports K1Controls.Controls.ucRadioButtonList
''' <summary>
''' Auto-number text field; MaxLength and the inner text box are exposed to the hosting form.
''' </summary>
Public Class ucAutoNumberFormatText
    Inherits clsMaskUserControlBase

	Protected WithEvents txtField As System.Web.UI.WebControls.TextBox
    Dim m_intMaxLength As Integer
    Dim m_strValue As String

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Only stored here; nothing in this class applies it to txtField.
    ''' </summary>
    Public Property MaxLength() As Integer
        Get
            Return m_intMaxLength
        End Get
        Set(ByVal Value As Integer)
            m_intMaxLength = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives the hosting form direct access to the inner text box, so its properties can be set
    ''' from outside.
    ''' </summary>
    Public Property TextBox() As System.Web.UI.WebControls.TextBox
        Get
            Return txtField
        End Get
        Set(ByVal Value As System.Web.UI.WebControls.TextBox)

        End Set
    End Property

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>The value entered; an empty one on Add is numbered by the format when the record is saved.</summary>
    Public Overrides Sub SetValue()
        MaskControlValue.Text = txtField.Text.Trim
        m_objMask.Value = MaskControlValue.Text
    End Sub

    Public Overrides Sub Initialize()
        txtField.Text = MaskControlValue.Text
        txtField.ReadOnly = IsReadOnly
        If m_intMaxLength > 0 Then txtField.MaxLength = m_intMaxLength
        If m_objMask.AutoNumberFormat IsNot Nothing Then txtField.ToolTip = m_objMask.AutoNumberFormat.Format & " (left empty on Add, the next number is given)"
    End Sub

    Private Sub txtField_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField.TextChanged
        SetValue()
    End Sub
End Class
