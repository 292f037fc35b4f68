Imports System.Web.UI.WebControls

''' <summary>
''' Number entry field whose stored value is kept by clsMaskUserControlBase.
''' </summary>
Public Class ucNumber
    Inherits TORMEVEL.clsMaskUserControlBase

#Region " Declarations "

    Private m_strNumber As String 'The numeric value

#End Region

#Region " Public Methods "

    Public Property TextNumber() As TextBox
        Get
            Return txtNumber
        End Get
        Set(ByVal Value As TextBox)
            txtNumber = Value
        End Set
    End Property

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
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
    End Sub

#Region " Abstract Methods - Implemented "

    ''' <summary>
    ''' Copies the typed text as it is into the shared base value, with no numeric conversion here.
    ''' </summary>
    Public Overrides Sub SetValue()
        MaskControlValue.Text = txtNumber.Text
    End Sub

    ''' <summary>The field's value; the validator takes whole numbers for an integer field, any number otherwise.</summary>
    Public Overrides Sub Initialize()
        txtNumber.Text = MaskControlValue.Text
        txtNumber.ReadOnly = IsReadOnly
        Select Case m_objMask.Field.DataType
            Case SqlDbType.Int, SqlDbType.SmallInt, SqlDbType.TinyInt
                RangeValidator1.Type = ValidationDataType.Integer
                RangeValidator1.MinimumValue = Integer.MinValue.ToString
                RangeValidator1.MaximumValue = Integer.MaxValue.ToString
            Case Else
                RangeValidator1.Type = ValidationDataType.Double
                RangeValidator1.MinimumValue = "-1E15"
                RangeValidator1.MaximumValue = "1E15"
        End Select
        RangeValidator1.ErrorMessage = m_objMask.Field.CaptionText & " must be a number."
    End Sub


#End Region

#Region "  Events  "
    ''' <summary>
    ''' This fires only when the posted text differs from the previous value, so an unchanged field
    ''' keeps the last stored value.
    ''' </summary>
    Private Sub txtNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumber.TextChanged
        SetValue()
    End Sub
#End Region

End Class
