<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits tbBaseGuiForm

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbCount = New System.Windows.Forms.Label
        Me.btn_close = New tbButton
        Me.btnStart = New tbButton
        Me.tbLog = New System.Windows.Forms.TextBox
        Me.progressBar1 = New tbControlBar
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlButtons1 = New System.Windows.Forms.Panel
        Me.lblUninstall = New System.Windows.Forms.Label
        Me.piciTunes = New System.Windows.Forms.PictureBox
        Me.pnlButtons2 = New System.Windows.Forms.Panel
        Me.btnCancel = New tbButton
        Me.pnlProgress.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.pnlButtons1.SuspendLayout()
        CType(Me.piciTunes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlProgress
        '
        Me.pnlProgress.Controls.Add(Me.pnlBottom)
        '
        'lbCount
        '
        Me.lbCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbCount.Location = New System.Drawing.Point(10, 203)
        Me.lbCount.Name = "lbCount"
        Me.lbCount.Size = New System.Drawing.Size(300, 20)
        Me.lbCount.TabIndex = 2
        '
        'btn_close
        '
        Me.btn_close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_close.Location = New System.Drawing.Point(360, 15)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(100, 30)
        Me.btn_close.TabIndex = 1
        Me.btn_close.Text = "关闭"
        '
        'btnStart
        '
        Me.btnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStart.Location = New System.Drawing.Point(250, 15)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(100, 30)
        Me.btnStart.TabIndex = 0
        Me.btnStart.Text = "开始卸载"
        '
        'tbLog
        '
        Me.tbLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLog.Location = New System.Drawing.Point(10, 28)
        Me.tbLog.Multiline = True
        Me.tbLog.Name = "tbLog"
        Me.tbLog.ReadOnly = True
        Me.tbLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbLog.Size = New System.Drawing.Size(450, 160)
        Me.tbLog.TabIndex = 1
        '
        'progressBar1
        '
        Me.progressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.progressBar1.Location = New System.Drawing.Point(10, 0)
        Me.progressBar1.Name = "progressBar1"
        Me.progressBar1.Size = New System.Drawing.Size(450, 20)
        Me.progressBar1.Step = 1
        Me.progressBar1.TabIndex = 0
        '
        'pnlBottom
        '
        Me.pnlBottom.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBottom.Controls.Add(Me.progressBar1)
        Me.pnlBottom.Controls.Add(Me.tbLog)
        Me.pnlBottom.Controls.Add(Me.lbCount)
        Me.pnlBottom.Controls.Add(Me.pnlButtons2)
        Me.pnlBottom.Location = New System.Drawing.Point(0, 40)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(470, 240)
        Me.pnlBottom.TabIndex = 2
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 20)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(20, 100)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(64, 20)
        Me.Panel1.TabIndex = 2
        '
        'pnlTop
        '
        Me.pnlTop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTop.Controls.Add(Me.piciTunes)
        Me.pnlTop.Controls.Add(Me.lblUninstall)
        Me.pnlTop.Controls.Add(Me.Panel1)
        Me.pnlTop.Location = New System.Drawing.Point(5, 40)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(470, 200)
        Me.pnlTop.TabIndex = 2
        '
        'pnlButtons1
        '
        Me.pnlButtons1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlButtons1.Controls.Add(Me.btnStart)
        Me.pnlButtons1.Controls.Add(Me.btn_close)
        Me.pnlButtons1.Location = New System.Drawing.Point(5, 255)
        Me.pnlButtons1.Name = "pnlButtons1"
        Me.pnlButtons1.Size = New System.Drawing.Size(470, 60)
        Me.pnlButtons1.TabIndex = 3
        '
        'lblUninstall
        '
        Me.lblUninstall.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUninstall.Location = New System.Drawing.Point(100, 20)
        Me.lblUninstall.Name = "lblUninstall"
        Me.lblUninstall.Size = New System.Drawing.Size(350, 100)
        Me.lblUninstall.TabIndex = 1
        Me.lblUninstall.Text = "将卸载 iTunes 以及随它一起安装的 Apple 组件。"
        '
        'piciTunes
        '
        Me.piciTunes.Location = New System.Drawing.Point(20, 20)
        Me.piciTunes.Name = "piciTunes"
        Me.piciTunes.Size = New System.Drawing.Size(64, 64)
        Me.piciTunes.TabIndex = 0
        Me.piciTunes.TabStop = False
        '
        'pnlButtons2
        '
        Me.pnlButtons2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlButtons2.Controls.Add(Me.btnCancel)
        Me.pnlButtons2.Location = New System.Drawing.Point(360, 195)
        Me.pnlButtons2.Name = "pnlButtons2"
        Me.pnlButtons2.Size = New System.Drawing.Size(100, 40)
        Me.pnlButtons2.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(10, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 30)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "取消"
        Me.btnCancel.Visible = False
        '
        'MainForm
        '
        Me.CanResize = True
        Me.ClientSize = New System.Drawing.Size(480, 320)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlButtons1)
        Me.MinimumSize = New System.Drawing.Size(480, 320)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "iTunes 卸载"
        Me.pnlProgress.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlButtons1.ResumeLayout(False)
        CType(Me.piciTunes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lbCount As System.Windows.Forms.Label
    Friend WithEvents btn_close As tbButton
    Friend WithEvents btnStart As tbButton
    Private WithEvents tbLog As System.Windows.Forms.TextBox
    Friend WithEvents progressBar1 As tbControlBar
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons1 As System.Windows.Forms.Panel
    Private WithEvents lblUninstall As System.Windows.Forms.Label
    Friend WithEvents piciTunes As System.Windows.Forms.PictureBox
    Friend WithEvents pnlButtons2 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As tbButton

End Class
