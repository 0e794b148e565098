Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' Removes iTunes and the Apple programs installed with it, one after another, on a worker thread.
''' Each step is reported through Progress on the thread that called StartUnistall.
''' </summary>
Public Class AppUnistaller

#Region " Private members "

    ''' <summary>
    ''' The names that a program's DisplayName starts with, in the order Apple gives for removing them.
    ''' </summary>
    Private Shared ReadOnly mAppNames() As String = {"iTunes", "Apple Software Update", "Apple Mobile Device Support", "Bonjour", "Apple Application Support"}

    Private Shared ReadOnly mUninstallKeys() As String = { _
        "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall", _
        "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"}

    Private mContext As SynchronizationContext
    Private mCancelled As Boolean

#End Region

    Public Event Progress(ByVal sender As Object, ByVal e As UnistallProgressArgs)

#Region " Methods "

    Public Shared Function CreateInstance() As AppUnistaller
        Return New AppUnistaller()
    End Function

    ''' <summary>
    ''' Returns at once; the programs are removed on a worker thread.
    ''' </summary>
    Public Sub StartUnistall()
        mContext = If(SynchronizationContext.Current, New SynchronizationContext())
        Dim worker As New Thread(AddressOf Uninstall)
        worker.IsBackground = True
        worker.Start()
    End Sub

    ''' <summary>
    ''' No further program is started after this.
    ''' </summary>
    Public Sub Cancel()
        mCancelled = True
    End Sub

    ''' <summary>
    ''' The installed Apple programs as product code and DisplayName, in the order of mAppNames.
    ''' </summary>
    Friend Shared Function FindApps() As List(Of KeyValuePair(Of String, String))
        Dim installed As New List(Of KeyValuePair(Of String, String))
        For Each keyName As String In mUninstallKeys
            Using uninstallKey As RegistryKey = Registry.LocalMachine.OpenSubKey(keyName)
                If uninstallKey Is Nothing Then Continue For
                For Each productCode As String In uninstallKey.GetSubKeyNames()
                    Using productKey As RegistryKey = uninstallKey.OpenSubKey(productCode)
                        Dim displayName As String = TryCast(productKey.GetValue("DisplayName"), String)
                        If displayName IsNot Nothing Then
                            installed.Add(New KeyValuePair(Of String, String)(productCode, displayName))
                        End If
                    End Using
                Next
            End Using
        Next

        Dim result As New List(Of KeyValuePair(Of String, String))
        For Each appName As String In mAppNames
            For Each app As KeyValuePair(Of String, String) In installed
                If app.Value.StartsWith(appName, StringComparison.OrdinalIgnoreCase) Then result.Add(app)
            Next
        Next
        Return result
    End Function

    Private Sub Uninstall()
        Dim apps As List(Of KeyValuePair(Of String, String)) = FindApps()
        Report(UninstallMessageType.Count, AppInstallType.Remove, apps.Count.ToString())
        For Each app As KeyValuePair(Of String, String) In apps
            If mCancelled Then Exit For
            Report(UninstallMessageType.Detail, AppInstallType.Uninstalling, app.Value)
            If RunMsiexec(app.Key) Then
                Report(UninstallMessageType.Detail, AppInstallType.Uninstalled, "{0} 卸载完成")
            Else
                Report(UninstallMessageType.Detail, AppInstallType.UninstallFailed, "{0} 卸载失败")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs Windows Installer's quiet removal of the product and waits for it. Exit code 3010 means
    ''' that a restart is needed.
    ''' </summary>
    Private Function RunMsiexec(ByVal productCode As String) As Boolean
        Dim info As New ProcessStartInfo("msiexec", "/x " & productCode & " /qn /norestart")
        info.UseShellExecute = False
        info.CreateNoWindow = True
        Try
            Using msiexec As Process = Process.Start(info)
                msiexec.WaitForExit()
                Return msiexec.ExitCode = 0 OrElse msiexec.ExitCode = 3010
            End Using
        Catch ex As System.ComponentModel.Win32Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Hands the message to the thread that called StartUnistall and waits until it is handled.
    ''' </summary>
    Private Sub Report(ByVal type As UninstallMessageType, ByVal detail As AppInstallType, ByVal message As String)
        Dim args As New UnistallProgressArgs(type, detail, message)
        mContext.Send(Sub(state) RaiseEvent Progress(Me, args), Nothing)
    End Sub

#End Region

End Class
