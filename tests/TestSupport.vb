Imports System.IO
Imports System.Threading

' The tests share one X display, one registry folder and PATH, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lists programs in a temporary Mono registry, puts stubs/ on PATH and pumps the form's messages.
''' </summary>
Friend Module TestSupport

    Private ReadOnly mPath As String = Environment.GetEnvironmentVariable("PATH")
    Private ReadOnly mSoftware As String = UseTemporaryRegistry()

    Private Function UseTemporaryRegistry() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "itunes-uninstaller-" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", root)
        Return Path.Combine(root, "LocalMachine", "software")
    End Function

    ''' <summary>
    ''' Removes every listed program, then lists these names; returns their product codes.
    ''' </summary>
    Public Function ListPrograms(ParamArray names() As String) As String()
        If Directory.Exists(mSoftware) Then Directory.Delete(mSoftware, True)
        Return Array.ConvertAll(names, Function(name) ListProgram(name, "SOFTWARE\Microsoft"))
    End Function

    Public Function ListProgram(ByVal name As String, ByVal software As String) As String
        Dim code As String = "{" & Guid.NewGuid().ToString() & "}"
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(software & "\Windows\CurrentVersion\Uninstall\" & code)
            key.SetValue("DisplayName", name)
        End Using
        Return code
    End Function

    Public Function IsListed(ByVal code As String) As Boolean
        Return Directory.Exists(Path.Combine(mSoftware, "microsoft", "windows", "currentversion", "uninstall", code))
    End Function

    ''' <summary>
    ''' Puts stubs/ (the msiexec stand-in) first on PATH, or leaves it out.
    ''' </summary>
    Public Sub UseStubs(ByVal found As Boolean)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "stubs", "msiexec"))
            folder = Path.GetDirectoryName(folder.TrimEnd("/"c))
        Loop
        Environment.SetEnvironmentVariable("PATH", If(found, Path.Combine(folder, "stubs") & ":", "") & mPath)
    End Sub

    ''' <summary>
    ''' Gives the thread the message loop's context, as Application.Run does, and shows MainForm.
    ''' </summary>
    Public Function ShowMainForm() As MainForm
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim form As New MainForm()
        form.Show()
        Return form
    End Function

    Public Function LogOf(ByVal form As MainForm) As String
        Return form.Controls.Find("tbLog", True)(0).Text
    End Function

    ''' <summary>
    ''' Handles the thread's messages until the condition holds; fails after ten seconds.
    ''' </summary>
    Public Sub Pump(ByVal condition As Func(Of Boolean))
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            Assert.True(watch.ElapsedMilliseconds < 10000, "timed out")
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
    End Sub

End Module
