<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucConnection
    Inherits clsUserControlBase

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents panChooseData As System.Windows.Forms.Panel
    Friend WithEvents radSQLServer As K1DatabaseUpdater.clsRadio
    Friend WithEvents panSideBottom As System.Windows.Forms.Panel
    Friend WithEvents panSideTop As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents panSideLeft As System.Windows.Forms.Panel
    Friend WithEvents radOracle As K1DatabaseUpdater.clsRadio
    Friend WithEvents panDB As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.panDB = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtDatabase = New System.Windows.Forms.TextBox()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.radOracle = New K1DatabaseUpdater.clsRadio()
        Me.panSideLeft = New System.Windows.Forms.Panel()
        Me.panSideTop = New System.Windows.Forms.Panel()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.panSideBottom = New System.Windows.Forms.Panel()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.panChooseData = New System.Windows.Forms.Panel()
        Me.radSQLServer = New K1DatabaseUpdater.clsRadio()
        Me.panDB.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.panChooseData.SuspendLayout()
        Me.SuspendLayout()
        '
        'panDB
        '
        Me.panDB.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.panDB.Controls.Add(Me.Panel6)
        Me.panDB.Controls.Add(Me.Panel8)
        Me.panDB.Controls.Add(Me.Panel7)
        Me.panDB.Controls.Add(Me.Panel9)
        Me.panDB.Controls.Add(Me.lblServer)
        Me.panDB.Controls.Add(Me.txtPassword)
        Me.panDB.Controls.Add(Me.txtDatabase)
        Me.panDB.Controls.Add(Me.txtUserID)
        Me.panDB.Controls.Add(Me.lblPassword)
        Me.panDB.Controls.Add(Me.lblDatabase)
        Me.panDB.Controls.Add(Me.lblUserID)
        Me.panDB.Controls.Add(Me.txtServer)
        Me.panDB.Location = New System.Drawing.Point(24, 80)
        Me.panDB.Name = "panDB"
        Me.panDB.Size = New System.Drawing.Size(256, 128)
        Me.panDB.TabIndex = 18
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.radOracle)
        Me.Panel6.Location = New System.Drawing.Point(8, 40)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(288, 24)
        Me.Panel6.TabIndex = 1
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Black
        Me.Panel7.Location = New System.Drawing.Point(16, -8)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(1, 16)
        Me.Panel7.TabIndex = 10
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Black
        Me.Panel8.Location = New System.Drawing.Point(240, -8)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(1, 16)
        Me.Panel8.TabIndex = 11
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.Black
        Me.Panel9.Location = New System.Drawing.Point(200, 8)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(16, 1)
        Me.Panel9.TabIndex = 12
        '
        'lblServer
        '
        Me.lblServer.Location = New System.Drawing.Point(16, 16)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(88, 16)
        Me.lblServer.TabIndex = 2
        Me.lblServer.Text = "Server:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(96, 96)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(144, 20)
        Me.txtPassword.TabIndex = 9
        Me.txtPassword.Text = ""
        '
        'txtDatabase
        '
        Me.txtDatabase.Location = New System.Drawing.Point(96, 64)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(144, 20)
        Me.txtDatabase.TabIndex = 8
        Me.txtDatabase.Text = ""
        '
        'txtUserID
        '
        Me.txtUserID.Location = New System.Drawing.Point(96, 32)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(144, 20)
        Me.txtUserID.TabIndex = 2
        Me.txtUserID.Text = ""
        '
        'radOracle
        '
        Me.radOracle.BackColor = System.Drawing.Color.White
        Me.radOracle.Location = New System.Drawing.Point(0, 0)
        Me.radOracle.Name = "radOracle"
        Me.radOracle.Size = New System.Drawing.Size(176, 24)
        Me.radOracle.TabIndex = 0
        '
        'panSideLeft
        '
        Me.panSideLeft.BackColor = System.Drawing.Color.Black
        Me.panSideLeft.Location = New System.Drawing.Point(0, 0)
        Me.panSideLeft.Name = "panSideLeft"
        Me.panSideLeft.Size = New System.Drawing.Size(16, 264)
        Me.panSideLeft.TabIndex = 23
        '
        'panSideTop
        '
        Me.panSideTop.BackColor = System.Drawing.Color.Black
        Me.panSideTop.Location = New System.Drawing.Point(0, 0)
        Me.panSideTop.Name = "panSideTop"
        Me.panSideTop.Size = New System.Drawing.Size(424, 16)
        Me.panSideTop.TabIndex = 22
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(16, 96)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(88, 16)
        Me.lblPassword.TabIndex = 7
        Me.lblPassword.Text = "Password:"
        '
        'panSideBottom
        '
        Me.panSideBottom.BackColor = System.Drawing.Color.Black
        Me.panSideBottom.Location = New System.Drawing.Point(0, 245)
        Me.panSideBottom.Name = "panSideBottom"
        Me.panSideBottom.Size = New System.Drawing.Size(424, 19)
        Me.panSideBottom.TabIndex = 21
        '
        'lblDatabase
        '
        Me.lblDatabase.Location = New System.Drawing.Point(16, 64)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(88, 16)
        Me.lblDatabase.TabIndex = 6
        Me.lblDatabase.Text = "Database"
        '
        'lblUserID
        '
        Me.lblUserID.Location = New System.Drawing.Point(16, 32)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(88, 16)
        Me.lblUserID.TabIndex = 5
        Me.lblUserID.Text = "User ID:"
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(96, 16)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(144, 20)
        Me.txtServer.TabIndex = 1
        Me.txtServer.Text = ""
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(16, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(280, 56)
        Me.Panel2.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 40)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Connection"
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(424, 8)
        Me.Panel1.TabIndex = 9
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Black
        Me.Panel3.Location = New System.Drawing.Point(64, -8)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1, 16)
        Me.Panel3.TabIndex = 10
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Black
        Me.Panel4.Location = New System.Drawing.Point(224, -8)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1, 16)
        Me.Panel4.TabIndex = 11
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Black
        Me.Panel5.Location = New System.Drawing.Point(64, 8)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(200, 1)
        Me.Panel5.TabIndex = 12
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(24, 224)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(368, 16)
        Me.lblMessage.TabIndex = 10
        '
        'panChooseData
        '
        Me.panChooseData.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.panChooseData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panChooseData.Controls.Add(Me.radSQLServer)
        Me.panChooseData.Location = New System.Drawing.Point(24, 24)
        Me.panChooseData.Name = "panChooseData"
        Me.panChooseData.Size = New System.Drawing.Size(304, 48)
        Me.panChooseData.TabIndex = 17
        '
        'radSQLServer
        '
        Me.radSQLServer.BackColor = System.Drawing.Color.White
        Me.radSQLServer.Location = New System.Drawing.Point(0, 0)
        Me.radSQLServer.Name = "radSQLServer"
        Me.radSQLServer.Size = New System.Drawing.Size(176, 24)
        Me.radSQLServer.TabIndex = 4
        '
        'ucConnection
        '
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.panDB)
        Me.Controls.Add(Me.panSideLeft)
        Me.Controls.Add(Me.panSideTop)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panChooseData)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.panSideBottom)
        Me.Name = "ucConnection"
        Me.Size = New System.Drawing.Size(424, 264)
        Me.panDB.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.panChooseData.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
