Namespace User
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuSystem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUserGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRole As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEmployee As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUserDiary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAssignHost As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pgbStatus As System.Windows.Forms.ToolStripProgressBar

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuSystem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUserGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRole = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEmployee = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUserDiary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAssignHost = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pgbStatus = New System.Windows.Forms.ToolStripProgressBar()
        Me.mnuMain.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSystem, Me.mnuWindow})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.MdiWindowListItem = Me.mnuWindow
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(800, 24)
        Me.mnuMain.TabIndex = 0
        '
        'mnuSystem
        '
        Me.mnuSystem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUser, Me.mnuUserGroup, Me.mnuRole, Me.mnuEmployee, Me.mnuUserDiary, Me.mnuAssignHost, Me.mnuSep1, Me.mnuExit})
        Me.mnuSystem.Name = "mnuSystem"
        Me.mnuSystem.Text = "系统管理(&S)"
        '
        Me.mnuUser.Name = "mnuUser"
        Me.mnuUser.Text = "用户维护(&U)"
        Me.mnuUserGroup.Name = "mnuUserGroup"
        Me.mnuUserGroup.Text = "用户组(&G)"
        Me.mnuRole.Name = "mnuRole"
        Me.mnuRole.Text = "角色维护(&R)"
        Me.mnuEmployee.Name = "mnuEmployee"
        Me.mnuEmployee.Text = "职员维护(&E)"
        Me.mnuUserDiary.Name = "mnuUserDiary"
        Me.mnuUserDiary.Text = "用户日志(&D)"
        Me.mnuAssignHost.Name = "mnuAssignHost"
        Me.mnuAssignHost.Text = "软件注册授权(&H)"
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "退出(&X)"
        '
        'mnuWindow
        '
        Me.mnuWindow.Name = "mnuWindow"
        Me.mnuWindow.Text = "窗口(&W)"
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.pgbStatus})
        Me.StatusBar.Location = New System.Drawing.Point(0, 578)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(800, 22)
        Me.StatusBar.TabIndex = 1
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Spring = True
        Me.lblStatus.Text = "就绪"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pgbStatus.Name = "pgbStatus"
        Me.pgbStatus.Size = New System.Drawing.Size(150, 16)
        Me.pgbStatus.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "用户权限管理"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
End Namespace
