''' <summary>
''' Base for borderless forms. A press within 3 pixels of an edge or corner resizes the form while
''' CanResize is true, and a press elsewhere drags it. The result is kept inside the screen's
''' working area.
''' </summary>
Public Class tbBase
    Inherits System.Windows.Forms.Form

#Region "变量 定义"
    Protected m_CanBeMove As Boolean          '窗体在无边框的样式时，是否可以通过鼠标移动
    Protected m_CanResize As Boolean          '窗体边框可以拖放
    ''' <summary>
    ''' Set by CheckScreenRectOnResize as the clamped width minus the current width. ResizeForm
    ''' subtracts it from X for left-side resizes. For example, 400 growing to 450 gives 50, so X
    ''' moves 50 to the left.
    ''' </summary>
    Protected mDiffW As Integer               '窗体宽度 最小与最大宽度之间 相差的宽度
    Protected mDiffH As Integer               '窗体高度 最小与最大高度之间 相差的高度

    Private m_Active As Boolean               '是否是激活的窗体
    Private m_MousePoint As Point             '用于记录当前鼠标的位置
    Private m_MouseDown As Boolean            '鼠标是否按下
    Private m_MouseAction As MouseAction      '用于记录窗体的鼠标动作,用于根据指定的动作调整窗体的大小
    Private m_MouseLocation As MouseLoaction  '用于记录窗体的鼠标所点击的位置
    ''' <summary>
    ''' Base rectangle for resize deltas: the bounds at the press, so a resize measures from
    ''' where the form stood when it began. A drag step refreshes it too.
    ''' </summary>
    Private m_FormRect As Rectangle           '用于记录窗体放大前的位置大小
    Private mScreenRect As Rectangle          '工作区域大小
#End Region

#Region "事件 定义"
    ''' <summary>
    ''' Raised on a press on an edge or corner while CanResize is true, before any size change.
    ''' </summary>
    Public Event UserResizeFormEvent As EventHandler

#End Region

#Region "属性"
    <System.ComponentModel.Description("窗体在无边框的样式时，是否可以通过鼠标移动")> _
    Public Overridable Property CanbeMove() As Boolean
        Get
            Return m_CanBeMove
        End Get
        Set(ByVal Value As Boolean)
            m_CanBeMove = Value
        End Set
    End Property

    Public Overridable Property CanResize() As Boolean
        Get
            Return m_CanResize
        End Get
        Set(ByVal Value As Boolean)
            m_CanResize = Value
        End Set
    End Property
#End Region

#Region "方法"

#Region "继承的方法"
    ''' <summary>
    ''' 控件在Activate时，自动刷新自己，保持正常的大小
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub OnActiveApp()
        m_Active = True
    End Sub

    ''' <summary>
    ''' 计算鼠标在窗体拖动的偏移量 和 点击位置
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The press offset and the action chosen here stay fixed until release, and OnMouseMove
        ' reuses both.
        MyBase.OnMouseDown(e)
        m_MousePoint.X = e.X
        m_MousePoint.Y = e.Y
        m_MouseDown = True
        m_FormRect = Me.Bounds
        SetMouseState(e.Location)
        If Not Me.CanResize Then Return

        If m_MouseAction <> MouseAction.Drag Then
            RaiseEvent UserResizeFormEvent(Me, EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            '当鼠标移动时，应分两种情况，分别处理
            If m_MouseDown Then

                If (m_MouseAction = MouseAction.Drag) Then
                    '如果鼠标按下，窗体处于移动状态时
                    '第一次需要检测屏幕边缘，否则拉到窗体到边缘时，
                    '可以通过鼠标改变窗体的大小，
                    Me.Location = CheckScreenPosition(Control.MousePosition - New Size(m_MousePoint))

                    m_FormRect = Me.Bounds
                ElseIf (m_MouseAction <> MouseAction.None) AndAlso Me.CanResize Then
                    ' 鼠标按下，窗体处于 OnResize 状态时，则计算
                    ResizeForm(e.Location)
                End If
            Else
                '如果鼠标没有按下，则改变鼠标状态
                Me.SetMouseState(e.Location)
            End If
        ElseIf e.Button = MouseButtons.None Then
            ' With no button held, only the cursor and the pending action are updated.
            Me.SetMouseState(e.Location)
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Release ends the drag or resize, and the next move picks the action again from the
        ' hovered position.
        m_MouseDown = False
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
    End Sub
    ''' <summary>
    ''' 检测窗体是否位于屏幕内，并给予弹回动作
    ''' </summary>
    ''' <param name="oldPos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckScreenPosition(ByVal oldPos As Point) As Point
        Dim Result As Point = oldPos
        ' Uses the working area of the screen that contains the form's top-left point. Each axis
        ' is snapped on one side only.
        mScreenRect = Screen.GetWorkingArea(Result)

        If Result.X < mScreenRect.Left Then
            Result.X = mScreenRect.Left
        ElseIf (Result.X + Me.Width) > (mScreenRect.Left + mScreenRect.Width) Then
            Result.X = (mScreenRect.Left + mScreenRect.Width - Me.Width)
        End If

        If (Result.Y < mScreenRect.Top) Then
            Result.Y = mScreenRect.Top
        ElseIf (Result.Y + Me.Height) > (mScreenRect.Top + mScreenRect.Height) Then
            Result.Y = (mScreenRect.Top + mScreenRect.Height - Me.Height)
        End If

        Return Result
    End Function

    ' 根据位置检查窗体的合法性
    ' 根据屏幕的设置进行处理
    ' 如果窗体的右方超出屏幕，则将窗体的右方设在屏幕的最右方
    ' 如果窗体的上方超出屏幕，则将窗体的上方设在屏幕的最上方，依此类推
    Private Function CheckScreenRectOnResize(ByVal rectClient As System.Drawing.Rectangle) As System.Drawing.Rectangle
        Dim Result As Rectangle = rectClient

        If (Result.Width < Me.MinimumSize.Width) Then
            Result.Width = Me.MinimumSize.Width
        End If

        ' A zero MaximumSize dimension means no upper limit, so that dimension is left unclamped.
        If (Me.MaximumSize.Width > 0) AndAlso (Result.Width > Me.MaximumSize.Width) Then
            Result.Width = Me.MaximumSize.Width
        End If

        If (Result.Height < Me.MinimumSize.Height) Then
            Result.Height = Me.MinimumSize.Height
        End If

        If (Me.MaximumSize.Height > 0) AndAlso (Result.Height > Me.MaximumSize.Height) Then
            Result.Height = Me.MaximumSize.Height
        End If

        ' The differences are taken after clamping and before the move into the screen. This lets
        ' the caller shift the origin by the size actually applied.
        mDiffW = Result.Width - Me.Width
        mDiffH = Result.Height - Me.Height

        ' Screen.FromRectangle picks the screen with the largest overlap.
        Dim rectScreen As Rectangle = Screen.FromRectangle(Result).WorkingArea
        If (Result.Left < rectScreen.Left) Then
            Result.X = rectScreen.Left
        ElseIf (Result.Right > rectScreen.Right) Then
            Result.X = rectScreen.Right - Result.Width
        End If

        If (Result.Top < rectScreen.Top) Then
            Result.Y = rectScreen.Top
        ElseIf (Result.Bottom > rectScreen.Bottom) Then
            Result.Y = rectScreen.Bottom - Result.Height
        End If

        Return Result
    End Function

    ' 改变窗体和鼠标状态
    Private Sub ResizeForm(ByVal pos As Point)

        ' How far the pointer has moved on the screen since the press.
        Dim ldeltaWidth As Integer = Control.MousePosition.X - m_MousePoint.X - m_FormRect.X
        Dim ldeltaHeight As Integer = Control.MousePosition.Y - m_MousePoint.Y - m_FormRect.Y

        ' The origin starts at the current location; the second pass below shifts it for the
        ' left and top sides.
        Dim resizeRect As Rectangle = Me.Bounds

        ' 进行 窗体大小更改时，非客户区 的最新 大小
        Select Case m_MouseAction

            Case MouseAction.ResizeHorizontal
                ' From the left or top edge, a move outward (negative delta) makes the form larger.
                If m_MouseLocation = MouseLoaction.Left Then ldeltaWidth = -ldeltaWidth
                resizeRect.Width = m_FormRect.Width + ldeltaWidth
                resizeRect.Height = m_FormRect.Height
            Case MouseAction.ResizeVertical
                If m_MouseLocation = MouseLoaction.Top Then ldeltaHeight = -ldeltaHeight
                resizeRect.Width = Me.Width
                resizeRect.Height = m_FormRect.Height + ldeltaHeight
            Case MouseAction.ResizeTopLeft
                resizeRect.Height = m_FormRect.Height - ldeltaHeight
                resizeRect.Width = m_FormRect.Width - ldeltaWidth
            Case MouseAction.ResizeTopRight
                resizeRect.X = m_FormRect.X
                resizeRect.Width = m_FormRect.Width + ldeltaWidth
                resizeRect.Height = m_FormRect.Height - ldeltaHeight
            Case MouseAction.ResizeBottomLeft
                resizeRect.Y = m_FormRect.Y
                resizeRect.Width = m_FormRect.Width - ldeltaWidth
                resizeRect.Height = m_FormRect.Height + ldeltaHeight
            Case MouseAction.ResizeBottomRight
                resizeRect.X = m_FormRect.X
                resizeRect.Y = m_FormRect.Y
                resizeRect.Height = m_FormRect.Height + ldeltaHeight
                resizeRect.Width = m_FormRect.Width + ldeltaWidth

        End Select

        '二次确定最终的大小
        resizeRect = CheckScreenRectOnResize(resizeRect)

        ' This second pass runs after clamping, so the origin shifts use the clamped size.
        Select Case m_MouseAction

            Case MouseAction.ResizeHorizontal
                ' Horizontal resizes keep the original left edge, and vertical resizes keep the
                ' original top, unless the press was on that edge: then it shifts as for a corner.
                resizeRect.X = m_FormRect.Location.X
                If m_MouseLocation = MouseLoaction.Left Then resizeRect.X = Me.Left - mDiffW
            Case MouseAction.ResizeVertical
                resizeRect.Y = m_FormRect.Location.Y
                If m_MouseLocation = MouseLoaction.Top Then resizeRect.Y = Me.Top - mDiffH
            Case MouseAction.ResizeTopLeft
                resizeRect.X = resizeRect.X - mDiffW
                resizeRect.Y = resizeRect.Y - mDiffH
            Case MouseAction.ResizeTopRight
                resizeRect.Y = resizeRect.Y - mDiffH
            Case MouseAction.ResizeBottomLeft
                resizeRect.X = resizeRect.X - mDiffW
            ' The top-left corner is the fixed point here, so it needs no shift.
            Case MouseAction.ResizeBottomRight

        End Select

        ' One Bounds assignment moves and resizes together, so the form never shows the new size
        ' at the old place.
        Me.Bounds = resizeRect

    End Sub

    ' 更改鼠标状态
    ' 根据鼠标当前的位置，更改鼠标的状态
    Private Sub SetMouseState(ByVal pos As Point)
        ' Width of the edge band. With a width of 400, the right band starts at x = 397. Corners
        ' are tested first, so a point in two bands gets the diagonal action. When no branch
        ' matches, the previous action is kept.
        Dim lPadding As Integer = 3
        Dim x As Integer = pos.X
        Dim y As Integer = pos.Y

        If (x <= lPadding) AndAlso (y <= lPadding) Then
            m_MouseLocation = MouseLoaction.TopLeft
            Me.Cursor = Cursors.SizeNWSE
            m_MouseAction = MouseAction.ResizeTopLeft
        ElseIf x >= (Me.Width - lPadding) AndAlso (y <= lPadding) Then
            m_MouseLocation = MouseLoaction.TopRight
            Me.Cursor = Cursors.SizeNESW
            m_MouseAction = MouseAction.ResizeTopRight
        ElseIf (x <= lPadding) AndAlso (y >= (Me.Height - lPadding)) Then
            m_MouseLocation = MouseLoaction.BottomLeft
            Me.Cursor = Cursors.SizeNESW
            m_MouseAction = MouseAction.ResizeBottomLeft
        ElseIf y >= (Me.Height - lPadding) AndAlso x >= (Me.Width - lPadding) Then
            m_MouseLocation = MouseLoaction.BottomRight
            Me.Cursor = Cursors.SizeNWSE
            m_MouseAction = MouseAction.ResizeBottomRight
        ElseIf (x <= lPadding) AndAlso (y > lPadding) AndAlso (y < Me.Height - lPadding) Then
            m_MouseLocation = MouseLoaction.Left
            Me.Cursor = Cursors.SizeWE
            m_MouseAction = MouseAction.ResizeHorizontal
        ElseIf (x > lPadding) AndAlso (x < Me.Width - lPadding) AndAlso (y <= lPadding) Then
            m_MouseLocation = MouseLoaction.Top
            Me.Cursor = Cursors.SizeNS
            m_MouseAction = MouseAction.ResizeVertical
        ElseIf (x > lPadding) AndAlso (x < Me.Width - lPadding) AndAlso (y >= Me.Height - lPadding) Then
            m_MouseLocation = MouseLoaction.Bottom
            Me.Cursor = Cursors.SizeNS
            m_MouseAction = MouseAction.ResizeVertical
        ElseIf (x >= Me.Width - lPadding) AndAlso (y > lPadding) AndAlso (y < Me.Height - lPadding) Then
            m_MouseLocation = MouseLoaction.Right
            Me.Cursor = Cursors.SizeWE
            m_MouseAction = MouseAction.ResizeHorizontal
        ElseIf (x > lPadding) _
            AndAlso (x < Me.Width - lPadding) _
            AndAlso (y > lPadding) _
            AndAlso (y < Me.Height - lPadding) Then
            m_MouseLocation = MouseLoaction.Center
            Me.Cursor = Cursors.Default
            m_MouseAction = MouseAction.Drag
        End If
    End Sub

    ''' <summary>
    ''' 无边框窗体通过鼠标拖动和调整大小
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Select Case m.Msg
            Case Win32.WM_NCHITTEST      '处理收到的鼠标ｎｃ信息
                Me.WmNcHitTest(m)
                Return
            Case Win32.WM_NCLBUTTONDOWN   ' 处理按下鼠标左键信息
                Me.WmNcActive(m)
            Case Win32.WM_GETMINMAXINFO   ' 获取窗体最大和最小尺寸信息
                Me.WmGetMinMaxInfo(m)
            Case Else
                ' This command never reaches the base handler. OnResizeEnd is raised in its place.
                If (Win32.WM_SYSCOMMAND = m.Msg And m.WParam = New IntPtr(61456)) Then   '拦截命令
                    Me.OnResizeEnd(New EventArgs())
                    Return
                End If
        End Select

        ' The other two messages handled above still reach the base after their own handler. The
        ' hit test does not, since the base would overwrite its answer.
        MyBase.WndProc(m)

    End Sub

    ''' <summary>
    ''' 当左上点的时候，窗体发生移动，要记录窗体的宽高信息
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Private Sub WmNcHitTest(ByRef m As System.Windows.Forms.Message)
        ' While moving is disabled, the hit test returns fixed values. The second value applies
        ' only to a FixedToolWindow whose MaximumSize equals the primary screen bounds.
        If Not Me.CanbeMove Then
            If Me.FormBorderStyle = FormBorderStyle.FixedToolWindow AndAlso _
                Me.MaximumSize.Width = Screen.PrimaryScreen.Bounds.Width AndAlso _
                    Me.MaximumSize.Height = Screen.PrimaryScreen.Bounds.Height Then
                m.Result = New IntPtr(9)    '窗口最大化时，设置逻辑
            Else
                m.Result = New IntPtr(1)
            End If
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    ''' <summary>
    ''' 激活窗口 LButtonDown  中透传消息，响应窗体的移动，调整大小的操作
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Private Sub WmNcActive(ByRef m As System.Windows.Forms.Message)
    End Sub

    ''' <summary>
    ''' 窗口大小发生变化
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Private Sub WmGetMinMaxInfo(ByRef m As System.Windows.Forms.Message)
        ' The structure is copied out of lParam. Edits take effect only when StructureToPtr writes
        ' it back.
        Dim lMinMaxInfo As MinMaxInfo = CType(m.GetLParam(GetType(MinMaxInfo)), MinMaxInfo)

        ' The maximum position starts at zero. The sizes are then replaced from MaximumSize and
        ' MinimumSize where those are nonzero, and otherwise the sizes Windows supplied stay.
        lMinMaxInfo.maxPosition.X = 0
        lMinMaxInfo.maxPosition.Y = 0

        If (Me.MaximumSize.Width <> 0) Then lMinMaxInfo.maxSize.Width = Me.MaximumSize.Width
        If (Me.MaximumSize.Height <> 0) Then lMinMaxInfo.maxSize.Height = Me.MaximumSize.Height
        If (Me.MinimumSize.Width <> 0) Then lMinMaxInfo.minSize.Width = Me.MinimumSize.Width
        If (Me.MinimumSize.Height <> 0) Then lMinMaxInfo.minSize.Height = Me.MinimumSize.Height

        System.Runtime.InteropServices.Marshal.StructureToPtr(lMinMaxInfo, m.LParam, True)

    End Sub
#End Region

    Public Function GetIntPtrValue(ByVal hSrc As System.IntPtr) As Int64

        ' ToInt64 holds any handle value in both 32-bit and 64-bit processes.
        Return hSrc.ToInt64
    End Function

    Public Function IsX64() As Boolean
        If Environment.Is64BitOperatingSystem = False Then

            Return Environment.Is64BitProcess
        Else

            Return Environment.Is64BitOperatingSystem
        End If
    End Function

#End Region

End Class
