Partial Class frmStatus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Friend WithEvents apbProgress As AnimatedProgressBar.AnimatedProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmStatus))
        Me.lblStatus = New System.Windows.Forms.Label
        Me.apbProgress = New AnimatedProgressBar.AnimatedProgressBar
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(8, 8)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(408, 16)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Text = "Backing Up Database Items..."
        '
        'apbProgress
        '
        Me.apbProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.apbProgress.BackColor = System.Drawing.Color.White
        Me.apbProgress.ForeColor = System.Drawing.Color.Blue
        Me.apbProgress.Motion = AnimatedProgressBar.AnimatedProgressBar.enumdirectionType.LEFT_TO_RIGHT
        Me.apbProgress.ShapeToDraw = AnimatedProgressBar.AnimatedProgressBar.enumElementStyle.SLIDER
        Me.apbProgress.Location = New System.Drawing.Point(8, 32)
        Me.apbProgress.Name = "apbProgress"
        Me.apbProgress.Size = New System.Drawing.Size(408, 24)
        Me.apbProgress.TabIndex = 4
        Me.apbProgress.Text = Nothing
        '
        'frmStatus
        '
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.ClientSize = New System.Drawing.Size(426, 77)
        Me.ControlBox = False
        Me.Controls.Add(Me.apbProgress)
        Me.Controls.Add(Me.lblStatus)
        Me.Name = "frmStatus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TORMEVEL Database Update Wizard"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
