Imports System.Web.UI.WebControls

Public Class ucCalendar
    Inherits clsMaskUserControlBase

    Protected WithEvents txtDate As TextBox
    Protected WithEvents btnCalendar As ImageButton
    Protected WithEvents btnClear As System.Web.UI.WebControls.ImageButton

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

    Public Property DateTextBox() As TextBox
        Get
            Return txtDate
        End Get
        Set(ByVal Value As TextBox)
            txtDate = Value
        End Set
    End Property

    Public Property ButtonCalendar() As ImageButton
        Get
            Return btnCalendar
        End Get
        Set(ByVal Value As ImageButton)
            btnCalendar = Value
        End Set
    End Property

    Public ReadOnly Property ButtonClear() As ImageButton
        Get
            Return btnClear
        End Get
    End Property

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here


    End Sub

    ''' <summary>
    ''' Always rebuilds the field text from the form data node.
    ''' </summary>
    Public Overrides Sub SetValue()
        Me.SetDateText()
    End Sub

    Private Sub SetDateText()
        ' Text that is only spaces counts as empty and clears the field.
        If Len(Trim(Me.MaskControlValue.Text)) > 0 Then
            ' Text already day/month/year stays so; a stored date is cast in the current culture
            ' and throws if the text is not a date. Output is two-digit day, two-digit month,
            ' four-digit year.
            Dim dtDate As Date
            If Not Date.TryParseExact(Me.MaskControlValue.Text, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtDate) Then dtDate = CType(Me.MaskControlValue.Text, Date)
            Dim strDate As String = dtDate.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            Me.MaskControlValue.Text = strDate
        Else
            Me.MaskControlValue.Text = String.Empty
        End If
    End Sub

    ''' <summary>The stored date as day/month/year in the text box, entered by hand or through the page's calendar.</summary>
    Public Overrides Sub Initialize()
        Me.SetDateText()
        txtDate.Text = Me.MaskControlValue.Text
        txtDate.ReadOnly = IsReadOnly
        btnCalendar.Visible = Not IsReadOnly
        btnClear.Visible = Not IsReadOnly
    End Sub

    ''' <summary>The calendar button opens the page's calendar for the text box; the clear button empties it.</summary>
    Public Overrides Sub CreateScripts()
        btnCalendar.OnClientClick = "showCalendar('" & txtDate.ClientID & "'); return false;"
        btnClear.OnClientClick = "document.getElementById('" & txtDate.ClientID & "').value = ''; return false;"
    End Sub

    Private Sub txtDate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDate.TextChanged
        ' Text that is not a day/month/year date is ignored, so the form field keeps its previous
        ' value; an emptied box empties it.
        Dim dtDate As Date
        If Date.TryParseExact(txtDate.Text.Trim, "d/M/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtDate) Then
            Me.MaskControlValue.Text = dtDate.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        ElseIf txtDate.Text.Trim = "" Then
            Me.MaskControlValue.Text = String.Empty
        End If
    End Sub
End Class
