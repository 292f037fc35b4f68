Partial Class frmWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents panSideBar As System.Windows.Forms.Panel
    Friend WithEvents panButtons As System.Windows.Forms.Panel

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents panLine1 As System.Windows.Forms.Panel
    Friend WithEvents panLine2 As System.Windows.Forms.Panel
    Friend WithEvents panForm As System.Windows.Forms.Panel
    Friend WithEvents panSideRight As System.Windows.Forms.Panel
    Friend WithEvents panControl As System.Windows.Forms.Panel
    Friend WithEvents btnNext As clsButton
    Friend WithEvents btnExit As clsButton
    Friend WithEvents btnPrev As clsButton
    Friend WithEvents UcTitleBar1 As ucTitleBar
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmWizard))
        Me.panSideBar = New System.Windows.Forms.Panel
        Me.panButtons = New System.Windows.Forms.Panel
        Me.btnPrev = New clsButton
        Me.btnNext = New clsButton
        Me.btnExit = New clsButton
        Me.panForm = New System.Windows.Forms.Panel
        Me.UcTitleBar1 = New ucTitleBar
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.panLine1 = New System.Windows.Forms.Panel
        Me.panLine2 = New System.Windows.Forms.Panel
        Me.panSideRight = New System.Windows.Forms.Panel
        Me.panControl = New System.Windows.Forms.Panel
        Me.panButtons.SuspendLayout()
        Me.panForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'panSideBar
        '
        Me.panSideBar.BackColor = System.Drawing.Color.Transparent
        Me.panSideBar.BackgroundImage = CType(resources.GetObject("panSideBar.BackgroundImage"), System.Drawing.Bitmap)
        Me.panSideBar.Dock = System.Windows.Forms.DockStyle.Left
        Me.panSideBar.Name = "panSideBar"
        Me.panSideBar.Size = New System.Drawing.Size(200, 691)
        Me.panSideBar.TabIndex = 7
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.Color.Transparent
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.panButtons.Controls.Add(Me.btnPrev)
        Me.panButtons.Controls.Add(Me.btnNext)
        Me.panButtons.Controls.Add(Me.btnExit)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 633)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(784, 58)
        Me.panButtons.TabIndex = 13
        '
        'btnPrev
        '
        Me.btnPrev.ButtonText = "< Back"
        Me.btnPrev.Location = New System.Drawing.Point(440, 16)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(96, 23)
        Me.btnPrev.TabIndex = 13
        '
        'btnNext
        '
        Me.btnNext.ButtonText = "Next >"
        Me.btnNext.Location = New System.Drawing.Point(536, 16)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(96, 23)
        Me.btnNext.TabIndex = 12
        '
        'btnExit
        '
        Me.btnExit.ButtonText = "Exit"
        Me.btnExit.Location = New System.Drawing.Point(688, 16)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(96, 23)
        Me.btnExit.TabIndex = 11
        '
        'panForm
        '
        Me.panForm.BackColor = System.Drawing.Color.Transparent
        Me.panForm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panForm.Controls.Add(Me.UcTitleBar1)
        Me.panForm.Controls.Add(Me.PictureBox1)
        Me.panForm.Controls.Add(Me.panLine1)
        Me.panForm.Controls.Add(Me.panLine2)
        Me.panForm.Dock = System.Windows.Forms.DockStyle.Top
        Me.panForm.Location = New System.Drawing.Point(0, 0)
        Me.panForm.Name = "panForm"
        Me.panForm.Size = New System.Drawing.Size(784, 72)
        Me.panForm.TabIndex = 14
        '
        'UcTitleBar1
        '
        Me.UcTitleBar1.ImageUrl = "Images/FennedexCOM.gif"
        Me.UcTitleBar1.Location = New System.Drawing.Point(0, 0)
        Me.UcTitleBar1.Name = "UcTitleBar1"
        Me.UcTitleBar1.ProductLogoUrl = "Images/K1DB.gif"
        Me.UcTitleBar1.Size = New System.Drawing.Size(608, 64)
        Me.UcTitleBar1.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Bitmap)
        Me.PictureBox1.Location = New System.Drawing.Point(528, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(60, 56)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'panLine1
        '
        Me.panLine1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panLine1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panLine1.Location = New System.Drawing.Point(0, 66)
        Me.panLine1.Name = "panLine1"
        Me.panLine1.Size = New System.Drawing.Size(776, 1)
        Me.panLine1.TabIndex = 0
        '
        'panLine2
        '
        Me.panLine2.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.panLine2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panLine2.Location = New System.Drawing.Point(0, 67)
        Me.panLine2.Name = "panLine2"
        Me.panLine2.Size = New System.Drawing.Size(776, 1)
        Me.panLine2.TabIndex = 1
        '
        'panSideRight
        '
        Me.panSideRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.panSideRight.Name = "panSideRight"
        Me.panSideRight.Size = New System.Drawing.Size(8, 558)
        Me.panSideRight.TabIndex = 16
        '
        'panControl
        '
        Me.panControl.BackColor = System.Drawing.Color.Transparent
        Me.panControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panControl.Name = "panControl"
        Me.panControl.Size = New System.Drawing.Size(576, 558)
        Me.panControl.TabIndex = 15
        '
        'frmWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(784, 691)
        Me.ControlBox = False
        Me.Controls.Add(Me.panControl)
        Me.Controls.Add(Me.panSideRight)
        Me.Controls.Add(Me.panSideBar)
        Me.Controls.Add(Me.panForm)
        Me.Controls.Add(Me.panButtons)
        Me.Location = New System.Drawing.Point(2, 2)
        Me.Name = "frmWizard"
        Me.panButtons.ResumeLayout(False)
        Me.panForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
