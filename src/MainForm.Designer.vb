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
