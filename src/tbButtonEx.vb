' Paints the inherited button first, then an optional image near the right edge. The two
' properties only store the image and its padding, and OnPaint reads them on each paint.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Design

<DefaultEvent("Click")> _
Public Class tbButtonEx
    Inherits tbButton

    Private mRightIcon As Image
    Private mRightIconPadding As Padding


#Region "属性"
    '父控件中 右侧图标和文本之间的 距离
    Public Property tbRightIconPadding() As Padding
        Get
            Return mRightIconPadding
        End Get
        Set(ByVal value As Padding)
            mRightIconPadding = value
        End Set
    End Property

    Public Property tbRightIcon() As Image
        Get
            Return mRightIcon
        End Get
        Set(ByVal value As Image)
            mRightIcon = value
        End Set
    End Property
#End Region

    '绘制事件
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        '先绘制父控件的菜单项
        MyBase.OnPaint(e)

        '再在右侧绘制右侧图标，垂直居中，位于 tbRightIconPadding 以内
        If mRightIcon IsNot Nothing Then
            ' The icon's right side sits Padding.Right inside the control, e.g. width 100, right
            ' 5, icon 16 gives x = 79.
            Dim x As Integer = Me.Width - mRightIconPadding.Right - mRightIcon.Width
            ' Centers the icon in the height left after the top and bottom padding, with integer
            ' division, e.g. height 30, top 2, vertical 4, icon 16 gives y = 7.
            Dim y As Integer = mRightIconPadding.Top + (Me.Height - mRightIconPadding.Vertical - mRightIcon.Height) \ 2
            e.Graphics.DrawImage(mRightIcon, x, y, mRightIcon.Width, mRightIcon.Height)
        End If

    End Sub

End Class
