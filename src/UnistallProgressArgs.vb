''' <summary>
''' 卸载消息的种类: 程序的数量, 或一个程序的卸载详情
''' </summary>
Public Enum UninstallMessageType
    Count
    Detail
End Enum

''' <summary>
''' 卸载消息的详情
''' </summary>
Public Enum AppInstallType
    Remove
    Uninstalled
    Uninstalling
    UninstallFailed
End Enum

''' <summary>
''' AppUnistaller.Progress 的参数
''' </summary>
Public Class UnistallProgressArgs
    Inherits EventArgs

    Private mType As UninstallMessageType
    Private mDetail As AppInstallType
    Private mMessage As String

    Public Sub New(ByVal type As UninstallMessageType, ByVal detail As AppInstallType, ByVal message As String)
        mType = type
        mDetail = detail
        mMessage = message
    End Sub

    Public ReadOnly Property Type() As UninstallMessageType
        Get
            Return mType
        End Get
    End Property

    Public ReadOnly Property Detail() As AppInstallType
        Get
            Return mDetail
        End Get
    End Property

    ''' <summary>
    ''' Count: 找到的程序数量; Uninstalling: 程序的名称; Uninstalled 和 UninstallFailed: {0} 为程序名称的格式字符串
    ''' </summary>
    Public ReadOnly Property Message() As String
        Get
            Return mMessage
        End Get
    End Property

End Class
