''' <summary>
''' 按钮控件, tbButtonEx 的基类
''' </summary>
Public Class tbButton
    Inherits System.Windows.Forms.Button

End Class
