<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTitleBar
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucTitleBar))
		Me.picCloseNormal = New System.Windows.Forms.PictureBox
		Me.panControl = New System.Windows.Forms.Panel
		Me.Panel5 = New System.Windows.Forms.Panel
		Me.picCloseOver = New System.Windows.Forms.PictureBox
		Me.picClose = New System.Windows.Forms.PictureBox
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.Panel4 = New System.Windows.Forms.Panel
		Me.picMinimizeNormal = New System.Windows.Forms.PictureBox
		Me.picIcon = New System.Windows.Forms.PictureBox
		Me.picMinimize = New System.Windows.Forms.PictureBox
		Me.picMinimizeOver = New System.Windows.Forms.PictureBox
		Me.picHelpNormal = New System.Windows.Forms.PictureBox
		Me.lblTitle = New System.Windows.Forms.Label
		Me.picHelpOver = New System.Windows.Forms.PictureBox
		Me.picHelp = New System.Windows.Forms.PictureBox
		Me.panControl.SuspendLayout()
		Me.Panel5.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.Panel4.SuspendLayout()
		Me.SuspendLayout()
		'
		'picCloseNormal
		'
		Me.picCloseNormal.Image = CType(resources.GetObject("picCloseNormal.Image"), System.Drawing.Image)
		Me.picCloseNormal.Location = New System.Drawing.Point(0, 0)
		Me.picCloseNormal.Name = "picCloseNormal"
		Me.picCloseNormal.Size = New System.Drawing.Size(30, 32)
		Me.picCloseNormal.TabIndex = 18
		Me.picCloseNormal.TabStop = False
		'
		'panControl
		'
		Me.panControl.BackColor = System.Drawing.Color.Transparent
		Me.panControl.Controls.Add(Me.Panel5)
		Me.panControl.Controls.Add(Me.Panel1)
		Me.panControl.Dock = System.Windows.Forms.DockStyle.Right
		Me.panControl.Location = New System.Drawing.Point(471, 0)
		Me.panControl.Name = "panControl"
		Me.panControl.Size = New System.Drawing.Size(131, 39)
		Me.panControl.TabIndex = 15
		'
		'Panel5
		'
		Me.Panel5.Controls.Add(Me.picCloseOver)
		Me.Panel5.Controls.Add(Me.picClose)
		Me.Panel5.Controls.Add(Me.Panel3)
		Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
		Me.Panel5.Location = New System.Drawing.Point(65, 0)
		Me.Panel5.Name = "Panel5"
		Me.Panel5.Size = New System.Drawing.Size(30, 39)
		Me.Panel5.TabIndex = 2
		'
		'picCloseOver
		'
		Me.picCloseOver.Image = CType(resources.GetObject("picCloseOver.Image"), System.Drawing.Image)
		Me.picCloseOver.Location = New System.Drawing.Point(0, 0)
		Me.picCloseOver.Name = "picCloseOver"
		Me.picCloseOver.Size = New System.Drawing.Size(30, 32)
		Me.picCloseOver.TabIndex = 17
		Me.picCloseOver.TabStop = False
		Me.picCloseOver.Visible = False
		'
		'picClose
		'
		Me.picClose.BackColor = System.Drawing.Color.Transparent
		Me.picClose.Dock = System.Windows.Forms.DockStyle.Fill
		Me.picClose.Image = CType(resources.GetObject("picClose.Image"), System.Drawing.Image)
		Me.picClose.Location = New System.Drawing.Point(0, 0)
		Me.picClose.Name = "picClose"
		Me.picClose.Size = New System.Drawing.Size(30, 39)
		Me.picClose.TabIndex = 13
		Me.picClose.TabStop = False
		'
		'Panel3
		'
		Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel3.Location = New System.Drawing.Point(0, 39)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(30, 0)
		Me.Panel3.TabIndex = 14
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.Panel4)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
		Me.Panel1.Location = New System.Drawing.Point(95, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(36, 39)
		Me.Panel1.TabIndex = 0
		'
		'Panel4
		'
		Me.Panel4.Controls.Add(Me.picMinimizeNormal)
		Me.Panel4.Controls.Add(Me.picMinimize)
		Me.Panel4.Controls.Add(Me.picMinimizeOver)
		Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
		Me.Panel4.Location = New System.Drawing.Point(0, 0)
		Me.Panel4.Name = "Panel4"
		Me.Panel4.Size = New System.Drawing.Size(36, 39)
		Me.Panel4.TabIndex = 12
		'
		'picMinimizeNormal
		'
		Me.picMinimizeNormal.Image = CType(resources.GetObject("picMinimizeNormal.Image"), System.Drawing.Image)
		Me.picMinimizeNormal.Location = New System.Drawing.Point(0, 0)
		Me.picMinimizeNormal.Name = "picMinimizeNormal"
		Me.picMinimizeNormal.Size = New System.Drawing.Size(36, 32)
		Me.picMinimizeNormal.TabIndex = 17
		Me.picMinimizeNormal.TabStop = False
		'
		'picIcon
		'
		Me.picIcon.Dock = System.Windows.Forms.DockStyle.Left
		Me.picIcon.Location = New System.Drawing.Point(0, 0)
		Me.picIcon.Name = "picIcon"
		Me.picIcon.Size = New System.Drawing.Size(69, 39)
		Me.picIcon.TabIndex = 13
		Me.picIcon.TabStop = False
		'
		'picMinimize
		'
		Me.picMinimize.BackColor = System.Drawing.Color.Transparent
		Me.picMinimize.Dock = System.Windows.Forms.DockStyle.Fill
		Me.picMinimize.Image = CType(resources.GetObject("picMinimize.Image"), System.Drawing.Image)
		Me.picMinimize.Location = New System.Drawing.Point(0, 0)
		Me.picMinimize.Name = "picMinimize"
		Me.picMinimize.Size = New System.Drawing.Size(36, 39)
		Me.picMinimize.TabIndex = 7
		Me.picMinimize.TabStop = False
		'
		'picMinimizeOver
		'
		Me.picMinimizeOver.Image = CType(resources.GetObject("picMinimizeOver.Image"), System.Drawing.Image)
		Me.picMinimizeOver.Location = New System.Drawing.Point(0, 0)
		Me.picMinimizeOver.Name = "picMinimizeOver"
		Me.picMinimizeOver.Size = New System.Drawing.Size(36, 32)
		Me.picMinimizeOver.TabIndex = 16
		Me.picMinimizeOver.TabStop = False
		Me.picMinimizeOver.Visible = False
		'
		'picHelpNormal
		'
		Me.picHelpNormal.Image = CType(resources.GetObject("picHelpNormal.Image"), System.Drawing.Image)
		Me.picHelpNormal.Location = New System.Drawing.Point(0, 0)
		Me.picHelpNormal.Name = "picHelpNormal"
		Me.picHelpNormal.Size = New System.Drawing.Size(31, 32)
		Me.picHelpNormal.TabIndex = 19
		Me.picHelpNormal.TabStop = False
		'
		'lblTitle
		'
		Me.lblTitle.BackColor = System.Drawing.Color.Transparent
		Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblTitle.Location = New System.Drawing.Point(92, 8)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.Size = New System.Drawing.Size(554, 31)
		Me.lblTitle.TabIndex = 11
		'
		'picHelpOver
		'
		Me.picHelpOver.Image = CType(resources.GetObject("picHelpOver.Image"), System.Drawing.Image)
		Me.picHelpOver.Location = New System.Drawing.Point(0, 0)
		Me.picHelpOver.Name = "picHelpOver"
		Me.picHelpOver.Size = New System.Drawing.Size(31, 32)
		Me.picHelpOver.TabIndex = 20
		Me.picHelpOver.TabStop = False
		Me.picHelpOver.Visible = False
		'
		'picHelp
		'
		Me.picHelp.BackColor = System.Drawing.Color.Transparent
		Me.picHelp.Dock = System.Windows.Forms.DockStyle.Left
		Me.picHelp.Image = CType(resources.GetObject("picHelp.Image"), System.Drawing.Image)
		Me.picHelp.Location = New System.Drawing.Point(69, 0)
		Me.picHelp.Name = "picHelp"
		Me.picHelp.Size = New System.Drawing.Size(28, 39)
		Me.picHelp.TabIndex = 12
		Me.picHelp.TabStop = False
		'
		'ucTitleBar
		'
		Me.BackColor = System.Drawing.Color.White
		Me.Controls.Add(Me.panControl)
		Me.Controls.Add(Me.lblTitle)
		Me.Controls.Add(Me.picHelp)
		Me.Controls.Add(Me.picIcon)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Name = "ucTitleBar"
		Me.Size = New System.Drawing.Size(602, 39)
		Me.panControl.ResumeLayout(False)
		Me.Panel5.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.Panel4.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents lblTitle As System.Windows.Forms.Label
	Friend WithEvents picClose As System.Windows.Forms.PictureBox
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents picHelp As System.Windows.Forms.PictureBox
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents picIcon As System.Windows.Forms.PictureBox
	Friend WithEvents Panel4 As System.Windows.Forms.Panel
	Friend WithEvents Panel5 As System.Windows.Forms.Panel
	Friend WithEvents picMinimize As System.Windows.Forms.PictureBox
	Friend WithEvents picHelpOver As System.Windows.Forms.PictureBox
	Friend WithEvents picMinimizeOver As System.Windows.Forms.PictureBox
	Friend WithEvents picCloseOver As System.Windows.Forms.PictureBox
	Friend WithEvents picHelpNormal As System.Windows.Forms.PictureBox
	Friend WithEvents picMinimizeNormal As System.Windows.Forms.PictureBox
	Friend WithEvents picCloseNormal As System.Windows.Forms.PictureBox
	Friend WithEvents panControl As System.Windows.Forms.Panel

End Class
