''' <summary>
''' 进度条控件
''' </summary>
Public Class tbControlBar
    Inherits System.Windows.Forms.ProgressBar

End Class
