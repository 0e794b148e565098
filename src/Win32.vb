Imports System.Runtime.InteropServices

''' <summary>
''' 窗体的鼠标动作, tbBase 根据它拖动窗体或调整窗体大小
''' </summary>
Public Enum MouseAction
    None
    Drag
    ResizeHorizontal
    ResizeVertical
    ResizeTopLeft
    ResizeTopRight
    ResizeBottomLeft
    ResizeBottomRight
End Enum

''' <summary>
''' 鼠标在窗体上所点击的位置
''' </summary>
Public Enum MouseLoaction
    TopLeft
    TopRight
    BottomLeft
    BottomRight
    Left
    Top
    Bottom
    Right
    Center
End Enum

''' <summary>
''' tbBase.WndProc 处理的 Windows 消息
''' </summary>
Public Class Win32
    Public Const WM_GETMINMAXINFO As Integer = &H24
    Public Const WM_NCHITTEST As Integer = &H84
    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const WM_SYSCOMMAND As Integer = &H112
End Class

''' <summary>
''' Windows 的 MINMAXINFO 结构, WM_GETMINMAXINFO 的 lParam 指向它
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Public Structure MinMaxInfo
    Public reserved As Point
    Public maxSize As Size
    Public maxPosition As Point
    ''' <summary>
    ''' 最小跟踪尺寸
    ''' </summary>
    Public minSize As Size
    Public maxTrackSize As Size
End Structure
