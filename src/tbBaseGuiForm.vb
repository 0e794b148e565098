''' <summary>
''' Borderless base of the program's windows: a caption bar across the top and a progress area,
''' hidden at start. When the form loads it calls InitControls and then SetInterface.
''' </summary>
Public Class tbBaseGuiForm
    Inherits tbBase

#Region " Private members "

    Friend WithEvents CaptionBar As tbCaptionBar
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel
    Private WithEvents lblProgress As System.Windows.Forms.Label
    Private WithEvents btnStop As tbButton

#End Region

    Public Sub New()
        Me.CaptionBar = New tbCaptionBar
        Me.pnlProgress = New System.Windows.Forms.Panel
        Me.lblProgress = New System.Windows.Forms.Label
        Me.btnStop = New tbButton
        Me.pnlProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'CaptionBar
        '
        Me.CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.CaptionBar.Location = New System.Drawing.Point(5, 5)
        Me.CaptionBar.Name = "CaptionBar"
        Me.CaptionBar.Size = New System.Drawing.Size(470, 30)
        Me.CaptionBar.TabIndex = 1
        '
        'pnlProgress
        '
        Me.pnlProgress.Controls.Add(Me.btnStop)
        Me.pnlProgress.Controls.Add(Me.lblProgress)
        Me.pnlProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProgress.Location = New System.Drawing.Point(5, 35)
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Size = New System.Drawing.Size(470, 280)
        Me.pnlProgress.TabIndex = 0
        Me.pnlProgress.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgress.Location = New System.Drawing.Point(10, 10)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(350, 20)
        Me.lblProgress.TabIndex = 0
        '
        'btnStop
        '
        Me.btnStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStop.Location = New System.Drawing.Point(370, 5)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(90, 28)
        Me.btnStop.TabIndex = 1
        Me.btnStop.Text = "停止"
        Me.btnStop.Visible = False
        '
        'tbBaseGuiForm
        '
        Me.ClientSize = New System.Drawing.Size(480, 320)
        Me.Controls.Add(Me.pnlProgress)
        Me.Controls.Add(Me.CaptionBar)
        Me.Font = New tbControls.BaseFont()
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "tbBaseGuiForm"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlProgress.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

#Region " Methods "

    ''' <summary>
    ''' Called when the form loads, before SetInterface.
    ''' </summary>
    Protected Overridable Sub InitControls()
    End Sub

    ''' <summary>
    ''' Called when the form loads, after InitControls.
    ''' </summary>
    Protected Overridable Sub SetInterface()
    End Sub

    ''' <summary>
    ''' Shows or hides the progress area.
    ''' </summary>
    Public Sub ShowProgress(ByVal show As Boolean)
        Me.pnlProgress.Visible = show
    End Sub

    ''' <summary>
    ''' Sets the line in the progress area that names the program being removed.
    ''' </summary>
    Public Sub SetProgressText(ByVal text As String)
        Me.lblProgress.Text = text
    End Sub

    ''' <summary>
    ''' Shows or hides the stop button of the progress area, which closes the form.
    ''' </summary>
    Public Sub StopButtonVisible(ByVal visible As Boolean)
        Me.btnStop.Visible = visible
    End Sub

    ''' <summary>
    ''' Runs the method on the form's thread: through Invoke from another thread, else directly.
    ''' </summary>
    Public Sub ExecuteMethodSafety(ByVal method As MethodInvoker)
        If Me.InvokeRequired Then
            Me.Invoke(method)
        Else
            method()
        End If
    End Sub

#End Region

#Region " Events "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Me.InitControls()
        Me.SetInterface()
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        Me.CaptionBar.Text = Me.Text
        MyBase.OnTextChanged(e)
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        Me.Close()
    End Sub

#End Region

End Class
