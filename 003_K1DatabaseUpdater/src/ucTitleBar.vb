Option Explicit On

Imports System.Drawing.Color
Imports System.Drawing
Imports System.Drawing.Drawing2D

''' <summary>
''' Replaces a form's caption: shows a title and icon, offers minimize, close and help pictures with
''' hover images, drags its form, and draws a bottom border.
''' </summary>
Friend Class ucTitleBar
	Inherits System.Windows.Forms.UserControl

	Private Const HTCAPTION As Integer = 2
	Private Const WM_NCLBUTTONDOWN As Integer = &HA1

	'***************************
	' Variables
	'***************************
	Private m_blnUseMaximize As Boolean
	''' <summary>
	''' Each flag mirrors a button's visibility; panControl is shown whenever any of minimize,
	''' maximize or exit is enabled, e.g. UseMinimize False with UseExit True keeps it visible.
	''' </summary>
	Private m_blnUseMinimize As Boolean
	Private m_blnUseExit As Boolean
	Private m_blnUseHelp As Boolean

#Region " Windows Form Designer generated code "

	' API Declarations
	Private Declare Function ReleaseCapture Lib "user32" () As Integer
	Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Object) As Integer
	Private Declare Function SetWindowText Lib "user32" Alias "SetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String) As Integer

	''' <summary>
	''' Raised by the close picture instead of closing the form, so the host decides what closing
	''' means.
	''' </summary>
	Public Event CloseClicked()

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

#End Region

#Region "Properties"

	' Text Property
	Public Overrides Property Text() As String
		Get
			' Reads and writes the label rather than the control's own text; lblTitle_TextChanged
			' then copies it to the form's caption.
			Return lblTitle.Text
		End Get
		Set(ByVal Value As String)
			lblTitle.Text = Value
		End Set
	End Property

	' Allow Minimize
	Public Property UseMinimize() As Boolean
		Get
			Return m_blnUseMinimize
		End Get
		Set(ByVal Value As Boolean)
			m_blnUseMinimize = Value
			picMinimize.Visible = Value
			panControl.Visible = Value Or m_blnUseMaximize Or m_blnUseExit
		End Set
	End Property

	' Allow Maximize
	Public Property UseMaximize() As Boolean
		Get
			Return m_blnUseMaximize
		End Get
		Set(ByVal Value As Boolean)
			m_blnUseMaximize = Value
			' Only the panel's visibility follows this flag; no maximize picture is shown or
			' hidden here.
			panControl.Visible = Value Or m_blnUseMinimize Or m_blnUseExit
		End Set
	End Property

	' Allow Help
	Public Property UseHelp() As Boolean
		Get
			Return m_blnUseHelp
		End Get
		Set(ByVal Value As Boolean)
			m_blnUseHelp = Value
			' Help sits outside panControl's rule, so it can show while the panel is hidden.
			picHelp.Visible = Value
		End Set
	End Property

	' Allow Exit
	Public Property UseExit() As Boolean
		Get
			Return m_blnUseExit
		End Get
		Set(ByVal Value As Boolean)
			m_blnUseExit = Value
			picClose.Visible = Value
			panControl.Visible = Value Or m_blnUseMinimize Or m_blnUseMaximize
		End Set
	End Property

	Public WriteOnly Property Icon() As Image
		Set(ByVal Value As Drawing.Image)
			picIcon.Image = Value
		End Set
	End Property

	''' <summary>The title bar's image, from a file under the program's folder.</summary>
	Public WriteOnly Property ImageUrl() As String
		Set(ByVal Value As String)
			' A missing file gives Nothing, which clears the icon instead of throwing.
			picIcon.Image = ImageFromFile(Value)
		End Set
	End Property

	''' <summary>The product's logo, drawn at the title bar's right, from a file under the program's folder.</summary>
	Public WriteOnly Property ProductLogoUrl() As String
		Set(ByVal Value As String)
			Me.BackgroundImage = ImageFromFile(Value)
			' None draws the logo at its own size, without stretching or tiling.
			Me.BackgroundImageLayout = ImageLayout.None
			Me.RightToLeft = RightToLeft.No
		End Set
	End Property

	Private Shared Function ImageFromFile(ByVal strPath As String) As Image
		' A relative path is resolved against the program's folder; an absolute strPath is
		' returned unchanged by Path.Combine.
		Dim strFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strPath)
		If Not IO.File.Exists(strFile) Then Return Nothing
		' Image.FromFile keeps the file open for as long as the image exists.
		Return Image.FromFile(strFile)
	End Function

	Public WriteOnly Property Title() As String
		Set(ByVal Value As String)
			lblTitle.Text = Value
		End Set
	End Property

#End Region

#Region "Event Handlers"

	Private Sub lblTitle_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitle.MouseDown, Me.MouseDown

		' This allows the user to click anywhere
		' on the form to begin moving.
		' The form follows the mouse from here (MouseMove); user32's capture does not run on Mono.
		m_szDragOffset = New Size(Control.MousePosition.X - FindForm().Left, Control.MousePosition.Y - FindForm().Top)
	End Sub

	Private m_szDragOffset As Size

	Private Sub lblTitle_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitle.MouseMove, Me.MouseMove
		' While the left button is held the form keeps that offset, e.g. mouse at (520,310) puts
		' the form at (470,290).
		If e.Button = MouseButtons.Left Then FindForm().Location = Control.MousePosition - m_szDragOffset
	End Sub

	Private Sub lblTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.TextChanged

		' Changes the window title as well
		If FindForm() IsNot Nothing Then FindForm().Text = lblTitle.Text
	End Sub

#Region "Mouse Over and Mouse Leave Events"

	Private Sub picMinimize_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMinimize.MouseEnter

		' Each button is a pair of pictures; entering shows the "Over" one and leaving restores
		' the "Normal" one.
		Me.picMinimizeNormal.Visible = False
		Me.picMinimizeOver.Visible = True
	End Sub

	Private Sub picMinimize_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMinimize.MouseLeave

		Me.picMinimizeNormal.Visible = True
		Me.picMinimizeOver.Visible = False
	End Sub

	Private Sub picClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseEnter
		Me.picCloseNormal.Visible = False
		Me.picCloseOver.Visible = True

	End Sub

	Private Sub picClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseLeave

		Me.picCloseNormal.Visible = True
		Me.picCloseOver.Visible = False
	End Sub

	Private Sub picHelp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picHelp.MouseEnter

		Me.picHelpNormal.Visible = False
		Me.picHelpOver.Visible = True
	End Sub

	Private Sub picHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picHelp.MouseLeave

		Me.picHelpNormal.Visible = True
		Me.picHelpOver.Visible = False
	End Sub

#End Region

#Region "Click Events (Close, Minimize, Maximize, and Help"

	Private Sub picMinimize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMinimize.Click

		FindForm().WindowState = FormWindowState.Minimized
	End Sub

	Private Sub picMaximize_Click(ByVal sender As Object, ByVal e As System.EventArgs)

		Dim objForm As Form

		objForm = FindForm()

		' Any state other than Normal, including Minimized, goes back to Normal.
		If objForm.WindowState = FormWindowState.Normal Then
			objForm.WindowState = FormWindowState.Maximized
		Else
			objForm.WindowState = FormWindowState.Normal
		End If

	End Sub

	Private Sub picClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.Click

		RaiseEvent CloseClicked()

	End Sub

#End Region

#End Region

#Region "Protected Member Functions"

	Private Sub ucTitleBar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
		Dim graph As Graphics = e.Graphics

		' Create bottom border
		Using objPen As New Pen(FromArgb(8, 97, 0), 3)
			' A 3-pixel pen centred on Height - 2 covers the bottom rows of the control.
			graph.DrawLine(objPen, 0, Me.Height - 2, Me.Width, Me.Height - 2)
		End Using

	End Sub


#End Region

End Class
