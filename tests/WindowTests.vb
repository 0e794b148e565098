Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Hands mouse events and window messages to tbBase's handlers, as Windows would.
''' </summary>
Friend Class MouseForm
    Inherits tbBase

    ''' <summary>
    ''' Placed by hand at (100,100), 400 by 300, so on screen its edges lie at x 100 and 500 and at
    ''' y 100 and 400.
    ''' </summary>
    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.Manual
        Me.Bounds = New Rectangle(100, 100, 400, 300)
    End Sub

    ''' <summary>
    ''' Places the pointer at the screen point and sends the event with the left button.
    ''' </summary>
    Public Sub Mouse(ByVal action As String, ByVal x As Integer, ByVal y As Integer)
        Cursor.Position = New Point(x, y)
        ' The event carries the point relative to the form's top-left, so the screen point
        ' (200,200) arrives as (100,100).
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, x - Me.Left, y - Me.Top, 0)
        If action = "down" Then OnMouseDown(e)
        If action = "move" Then OnMouseMove(e)
        If action = "up" Then OnMouseUp(e)
    End Sub

    Public Function Send(ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        ' WndProc gets the message as Windows would pass it, and the Result it sets is handed
        ' back.
        Dim m As Message = Message.Create(Me.Handle, msg, wParam, lParam)
        WndProc(m)
        Return m.Result
    End Function

End Class

''' <summary>
''' The window: MainForm on tbBaseGuiForm, tbBase's drag and resize, its messages and tbButtonEx.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub TheWindowOpensOnTheStartView()
        Using form As MainForm = ShowMainForm()
            Assert.Equal(form.Text, form.CaptionBar.Text)
            Assert.True(form.Controls.Find("btnCaptionCancel", True)(0).Visible)
            Assert.True(form.pnlTop.Visible)
            Assert.True(form.btnStart.Visible)
            Assert.False(form.pnlProgress.Visible)
            Assert.False(form.btnCancel.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CloseTheCaptionCancelAndStopEachCloseTheWindow()
        ' No program is listed, so the run started for btnStop finds nothing to remove.
        ListPrograms()
        For Each button As String In {"btn_close", "btnCaptionCancel", "btnStop"}
            ' Not in a Using block: closing a form opened with Show disposes it, which Pump waits
            ' for.
            Dim form As MainForm = ShowMainForm()
            ' The stop button sits in the progress area, which is hidden until Start is clicked.
            If button = "btnStop" Then form.btnStart.PerformClick()
            CType(form.Controls.Find(button, True)(0), Button).PerformClick()
            Pump(Function() form.IsDisposed)
        Next
    End Sub

    <Fact>
    Public Sub ADragOnTheBareFormMovesItInsideTheWorkingArea()
        Using form As New MouseForm()
            form.Show()
            form.Mouse("down", 200, 200)
            ' A move of (30,50) from the press shifts the form by the same amount: (100,100)
            ' becomes (130,150).
            form.Mouse("move", 230, 250)
            Assert.Equal(New Point(130, 150), form.Location)

            Dim area As Rectangle = Screen.GetWorkingArea(form.Location)
            form.Mouse("move", area.Right + 500, area.Bottom + 500)
            ' Far past the bottom-right, the form stops with its 400 by 300 bounds flush against
            ' the working area's right and bottom.
            Assert.Equal(New Point(area.Right - 400, area.Bottom - 300), form.Location)
            form.Mouse("move", area.Left - 500, area.Top - 500)
            Assert.Equal(area.Location, form.Location)
        End Using
    End Sub

    <Fact>
    Public Sub AnEdgeDragResizesWithinMinimumAndMaximumSize()
        Using form As New MouseForm()
            Dim raised As Integer = 0
            AddHandler form.UserResizeFormEvent, Sub() raised += 1
            form.CanResize = True
            form.MinimumSize = New Size(200, 150)
            form.MaximumSize = New Size(500, 380)
            form.Show()

            ' (499,399) is the form's bottom-right pixel; a press there raises UserResizeFormEvent
            ' once.
            form.Mouse("down", 499, 399)
            Assert.Equal(1, raised)
            form.Mouse("move", 549, 439)
            ' Moving by (50,40) grows 400x300 to 450x340 while the top-left stays.
            Assert.Equal(New Rectangle(100, 100, 450, 340), form.Bounds)
            form.Mouse("move", 800, 700)
            ' (800,700) would ask for 700x600, which MaximumSize caps at 500x380.
            Assert.Equal(New Rectangle(100, 100, 500, 380), form.Bounds)
            form.Mouse("up", 800, 700)

            ' The top-left corner moves while the bottom-right one stays, down to MinimumSize.
            form.Mouse("down", 101, 101)
            ' The right and bottom edges stay at 600 and 480, so moving the corner by (50,30)
            ' gives 450 by 350.
            form.Mouse("move", 151, 131)
            Assert.Equal(New Rectangle(150, 130, 450, 350), form.Bounds)
            form.Mouse("move", 500, 500)
            ' At (500,500) the size would be 100 by -20; MinimumSize holds it at 200 by 150, so
            ' the corner lands at 600-200 and 480-150.
            Assert.Equal(New Rectangle(400, 330, 200, 150), form.Bounds)

            ' The left edge, the top edge and the bottom-left corner move while the opposite sides stay.
            form.Mouse("down", 401, 400)
            form.Mouse("move", 351, 400)
            ' x 401 is one pixel inside the left edge at 400; dragging it 50 to the left widens
            ' the form to 250 while the right edge stays at 600.
            Assert.Equal(New Rectangle(350, 330, 250, 150), form.Bounds)
            form.Mouse("down", 450, 331)
            form.Mouse("move", 450, 301)
            Assert.Equal(New Rectangle(350, 300, 250, 180), form.Bounds)
            form.Mouse("down", 351, 479)
            form.Mouse("move", 331, 499)
            ' The bottom-left corner moves 20 left and 20 down, giving width 270 and height 200;
            ' the top and right stay unchanged.
            Assert.Equal(New Rectangle(330, 300, 270, 200), form.Bounds)
            form.Mouse("up", 331, 499)
            ' One raise for each of the five presses on an edge or corner.
            Assert.Equal(5, raised)

            form.CanResize = False
            form.Mouse("down", 599, 499)
            form.Mouse("move", 649, 549)
            ' With CanResize off, a press on the bottom-right pixel changes nothing and raises no
            ' event.
            Assert.Equal(New Rectangle(330, 300, 270, 200), form.Bounds)
            Assert.Equal(5, raised)
        End Using
    End Sub

    <Fact>
    Public Sub WndProcAnswersMinMaxInfoHitTestAndSysCommand()
        Using form As New MouseForm()
            ' With MaximumSize at zero the maximum that Windows supplies stays.
            Dim info As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(MinMaxInfo)))
            Dim supplied As New MinMaxInfo()
            supplied.maxSize = New Size(1024, 768)
            For Each maximum As Size In {Size.Empty, New Size(500, 380)}
                form.MinimumSize = New Size(200, 150)
                form.MaximumSize = maximum
                ' The supplied structure is written again on each pass, so the second pass does
                ' not see the first one's answer.
                Marshal.StructureToPtr(supplied, info, False)
                form.Send(Win32.WM_GETMINMAXINFO, IntPtr.Zero, info)
                Dim written As MinMaxInfo = CType(Marshal.PtrToStructure(info, GetType(MinMaxInfo)), MinMaxInfo)
                ' An empty MaximumSize leaves the supplied 1024x768 in place, while a set one
                ' replaces it; in both passes minSize becomes MinimumSize.
                Assert.Equal(If(maximum.IsEmpty, supplied.maxSize, maximum), written.maxSize)
                Assert.Equal(New Size(200, 150), written.minSize)
            Next
            Marshal.FreeHGlobal(info)

            Assert.Equal(New IntPtr(1), form.Send(Win32.WM_NCHITTEST, IntPtr.Zero, IntPtr.Zero))
            form.FormBorderStyle = FormBorderStyle.FixedToolWindow
            form.MaximumSize = Screen.PrimaryScreen.Bounds.Size
            ' The hit-test answer changes once the form has a border and a MaximumSize as large as
            ' the screen.
            Assert.Equal(New IntPtr(9), form.Send(Win32.WM_NCHITTEST, IntPtr.Zero, IntPtr.Zero))

            Dim resizeEnded As Boolean = False
            AddHandler form.ResizeEnd, Sub() resizeEnded = True
            form.Send(Win32.WM_SYSCOMMAND, New IntPtr(61456), IntPtr.Zero)
            Assert.True(resizeEnded)
        End Using
    End Sub

    <Fact>
    Public Sub TheRightIconIsDrawnAtTheRightInsideItsPadding()
        Using button As New tbButtonEx(), icon As New Bitmap(10, 10), shot As New Bitmap(100, 30)
            Graphics.FromImage(icon).Clear(Color.Red)
            button.Size = New Size(100, 30)
            button.tbRightIcon = icon
            button.tbRightIconPadding = New Padding(0, 0, 5, 0)
            button.DrawToBitmap(shot, New Rectangle(0, 0, 100, 30))

            ' With width 100 and a right padding of 5, the 10-pixel icon spans x 85 to 94, so
            ' column 90 is red and column 97, inside the padding, is not; row 5 lies above the
            ' icon.
            Assert.Equal(Color.Red.ToArgb(), shot.GetPixel(90, 15).ToArgb())
            Assert.NotEqual(Color.Red.ToArgb(), shot.GetPixel(97, 15).ToArgb())
            Assert.NotEqual(Color.Red.ToArgb(), shot.GetPixel(90, 5).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ExecuteMethodSafetyRunsTheMethodOnTheFormsThread()
        Using form As MainForm = ShowMainForm()
            Dim ranOn As Integer = 0
            ' From the worker InvokeRequired is True, so Invoke blocks the worker until the test
            ' thread, inside Pump's DoEvents, runs the method.
            Dim worker As New Thread(Sub() form.ExecuteMethodSafety(Sub() ranOn = Thread.CurrentThread.ManagedThreadId))
            worker.Start()
            Pump(Function() ranOn <> 0)
            Assert.Equal(Thread.CurrentThread.ManagedThreadId, ranOn)
        End Using
    End Sub

End Class
