''' <summary>
''' Form that runs an uninstall through an AppUnistaller and shows its progress. Clicking start
''' switches to the progress view, creates the manager, subscribes UninstallProgress to its Progress
''' event and starts it. Cancel restores the start view and calls Cancel on that same manager, so
''' start must have run first. Each log line is added in front of the existing text, so the newest
''' entry is at the top.
''' </summary>
Public Class MainForm
    Inherits tbBaseGuiForm

#Region " Private members "

    ''' <summary>
    ''' Set by btnStart_Click and reused by btnCancel_Click to cancel the same run.
    ''' </summary>
    Private manager As AppUnistaller
    Private mRunInChina As Boolean

    ''' <summary>
    ''' Name from the last Uninstalling message, filled into the {0} of later Uninstalled and
    ''' UninstallFailed messages.
    ''' </summary>
    Private mCurrentUninstall As String

#End Region

#Region " Methods "

#Region " Init "

    Protected Overrides Sub InitControls()
        InitPanel()
    End Sub

    Protected Overrides Sub SetInterface()
        CaptionBar.CancelEnabled = True
        StopButtonVisible(True)
    End Sub

    Private Sub InitPanel()
        lblUninstall.Font = New tbControls.BaseFont()
    End Sub

#End Region

    Private Sub SetView(ByVal showTop As Boolean)
        For Each item As Control In Me.Controls
            item.Visible = showTop
        Next
        piciTunes.Visible = showTop
        Me.btnCancel.Visible = Not showTop
        If showTop Then
            StopButtonVisible(False)
            ShowProgress(False)
        Else
            Me.ShowProgress(True)
        End If
    End Sub

#End Region

#Region " Events "

#Region " Form Events "

    Private Sub UninstallProgress(ByVal sender As Object, ByVal e As UnistallProgressArgs)
        Select Case e.Type
            Case UninstallMessageType.Count

                ' Count messages carry the total in e.Message; for example "5" sets Maximum to 5
                ' and Value to 0, so five Uninstalled steps fill the bar.
                Select Case e.Detail
                    Case AppInstallType.Remove
                        tbLog.Text = String.Format("卸载{0}个程序", e.Message) + vbCrLf + tbLog.Text
                        ExecuteMethodSafety(New MethodInvoker(Sub()
                                                                  progressBar1.Maximum = CInt(e.Message)
                                                                  progressBar1.Value = 0
                                                              End Sub))
                End Select
            Case UninstallMessageType.Detail
                Select Case e.Detail
                    Case AppInstallType.Uninstalled
                        ExecuteMethodSafety(New MethodInvoker(Sub() progressBar1.PerformStep()))
                        ' Here e.Message is a format string whose {0} receives the remembered item
                        ' name.
                        tbLog.Text = String.Format(e.Message, mCurrentUninstall) + vbCrLf + tbLog.Text
                    Case AppInstallType.Uninstalling
                        mCurrentUninstall = e.Message
                        tbLog.Text = " 正在卸载" + e.Message + vbCrLf + tbLog.Text
                        ExecuteMethodSafety(New MethodInvoker(Sub() SetProgressText(mCurrentUninstall)))
                    Case AppInstallType.UninstallFailed
                        tbLog.Text = String.Format(e.Message, mCurrentUninstall) + vbCrLf + tbLog.Text
                End Select
        End Select
    End Sub


    ''' <summary>
    ''' Start uninstall processing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        SetView(False)
        manager = AppUnistaller.CreateInstance
        ' The handler is attached before StartUnistall so that the first Count message reaches
        ' this form.
        AddHandler manager.Progress, AddressOf UninstallProgress
        manager.StartUnistall()

    End Sub

    ''' <summary>
    ''' Cancel uninstall processing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        SetView(True)
        ShowProgress(False)
        manager.Cancel()
    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

#End Region

#End Region

End Class
