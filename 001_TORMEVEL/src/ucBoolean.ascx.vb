Imports System.Web.UI.WebControls
Public Class ucBoolean
    Inherits clsMaskUserControlBase

    Protected WithEvents radYes As RadioButton
    Protected WithEvents radNo As RadioButton


    Dim m_blnValue As Boolean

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

    Public Property Value() As Boolean
        Get
            ' Reads the Yes radio itself, so False covers both No and an unanswered choice.
            Return radYes.Checked
        End Get
        Set(ByVal Value As Boolean)
            m_blnValue = Value
            radYes.Checked = Value
            radNo.Checked = Not Value
        End Set
    End Property

    Public Property RadioYes() As RadioButton
        Get
            Return radYes
        End Get
        Set(ByVal Value As RadioButton)
            radYes = Value
        End Set
    End Property

    Public Property RadioNo() As RadioButton
        Get
            Return radNo
        End Get
        Set(ByVal Value As RadioButton)
            radNo = Value
        End Set
    End Property
    

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Overrides Sub SetValue()
        ' With AutoPostBack the stored form data drives the radios; otherwise the radios' state is
        ' written into the form data.
        If Me.AutoPostBack = True Then
            ' Empty field data leaves both radios as they were.
            If Len(MyBase.MaskControlValue.Text) > 0 Then
                ' Only "1" and "0" match; any other text unchecks both radios.
                radYes.Checked = (Me.MaskControlValue.Text = "1")
                radNo.Checked = (Me.MaskControlValue.Text = "0")
            End If
        Else
            ' Stores radYes.Checked, so No and neither-selected both store False.
            MyBase.MaskControlValue.Text = radYes.Checked
        End If
    End Sub

    ''' <summary>Yes or No as the stored value says; neither for no value.</summary>
    Public Overrides Sub Initialize()
        radYes.Checked = (Me.MaskControlValue.Text = "True" OrElse Me.MaskControlValue.Text = "1")
        radNo.Checked = (Me.MaskControlValue.Text = "False" OrElse Me.MaskControlValue.Text = "0")
        radYes.Enabled = Not IsReadOnly
        radNo.Enabled = Not IsReadOnly
    End Sub

    Private Sub radYes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radYes.CheckedChanged
        ' Checked changes are pushed to the form data only on postback.
        If Me.Page.IsPostBack = True Then
            Me.SetValue()
        End If
    End Sub

    Private Sub radNo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radNo.CheckedChanged
        If Me.Page.IsPostBack = True Then
            Me.SetValue()
        End If
    End Sub
End Class
