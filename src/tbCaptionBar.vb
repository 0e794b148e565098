''' <summary>
''' 窗体顶部的标题栏: 窗体的标题, 以及关闭窗体的取消按钮 (×)。
''' </summary>
Public Class tbCaptionBar
    Inherits System.Windows.Forms.Panel

#Region " Private members "

    Private WithEvents lblTitle As System.Windows.Forms.Label
    Private WithEvents btnCaptionCancel As tbButton
    Private mCancelEnabled As Boolean

#End Region

    ''' <summary>
    ''' Builds a 30-pixel bar in which the title label fills the space and the cancel button docks
    ''' to the right, hidden until CancelEnabled is set.
    ''' </summary>
    Public Sub New()
        Me.lblTitle = New System.Windows.Forms.Label
        Me.btnCaptionCancel = New tbButton
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCaptionCancel
        '
        Me.btnCaptionCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCaptionCancel.Name = "btnCaptionCancel"
        Me.btnCaptionCancel.Size = New System.Drawing.Size(30, 30)
        Me.btnCaptionCancel.Text = "×"
        Me.btnCaptionCancel.Visible = False
        '
        'tbCaptionBar
        '
        Me.Controls.Add(Me.lblTitle)
        ' The button is added after the label, so it docks first and the Fill label takes only the
        ' width left of it.
        Me.Controls.Add(Me.btnCaptionCancel)
        Me.Size = New System.Drawing.Size(470, 30)
        Me.ResumeLayout(False)
    End Sub

#Region " Properties "

    ''' <summary>
    ''' 标题栏上显示的标题
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal value As String)
            ' The title is kept only in the label; tbBaseGuiForm.OnTextChanged copies its form's
            ' Text here whenever that changes.
            lblTitle.Text = value
        End Set
    End Property

    ''' <summary>
    ''' 是否显示关闭窗体的取消按钮 (×)
    ''' </summary>
    Public Property CancelEnabled() As Boolean
        Get
            ' Returns the stored setting, because the button's Visible reads False while the bar
            ' itself is not shown.
            Return mCancelEnabled
        End Get
        Set(ByVal value As Boolean)
            mCancelEnabled = value
            btnCaptionCancel.Visible = value
        End Set
    End Property

#End Region

#Region " Events "

    Private Sub btnCaptionCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCaptionCancel.Click
        ' Closes whatever form holds the bar; on a bar that is not on a form, FindForm gives
        ' Nothing and this throws.
        Me.FindForm().Close()
    End Sub

#End Region

End Class
