''' <summary>
''' Start, the log and Cancel of MainForm, over programs listed in a temporary Mono registry.
''' </summary>
Public Class UninstallTests

    ''' <summary>
    ''' The expected logs end every entry with CR LF and put the newest entry first.
    ''' </summary>
    Private Const Newline As String = vbCrLf

    <Fact>
    Public Sub StartRemovesTheAppleProgramsInAppleOrderAndLogsEachStep()
        ' Three of the four names start with an Apple name, and FindApps orders them iTunes, Apple
        ' Mobile Device Support, Bonjour, whatever order they are listed in.
        Dim codes() As String = ListPrograms("iTunes", "Bonjour", "Apple Mobile Device Support", "Other Maker Tool")
        UseStubs(True)
        Using form As MainForm = ShowMainForm()
            form.btnStart.PerformClick()
            ' Bonjour's completion is the last step, so once it heads the log the whole run has
            ' been reported.
            Pump(Function() LogOf(form).StartsWith("Bonjour 卸载完成"))

            Assert.Equal("Bonjour 卸载完成" & Newline & " 正在卸载Bonjour" & Newline &
                         "Apple Mobile Device Support 卸载完成" & Newline & " 正在卸载Apple Mobile Device Support" & Newline &
                         "iTunes 卸载完成" & Newline & " 正在卸载iTunes" & Newline & "卸载3个程序" & Newline, LogOf(form))
            Assert.Equal("Bonjour", form.Controls.Find("lblProgress", True)(0).Text)
            ' The bar's maximum is the reported count, and its value reaches it after the three
            ' programs.
            Assert.Equal(3, form.progressBar1.Maximum)
            Assert.Equal(3, form.progressBar1.Value)
            ' The three removed entries are gone from the registry, while the other maker's
            ' program stays listed.
            Assert.Equal({False, False, False, True}, Array.ConvertAll(codes, AddressOf IsListed))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutTheInstallerEachProgramFailsAndTheRunGoesOn()
        ListPrograms("Bonjour", "iTunes")
        ' With stubs/ off PATH no msiexec starts, so RunMsiexec catches the Win32Exception and
        ' returns False, and the loop still goes on to the next program.
        UseStubs(False)
        Using form As MainForm = ShowMainForm()
            form.btnStart.PerformClick()
            Pump(Function() LogOf(form).StartsWith("Bonjour 卸载失败"))

            Assert.Contains("iTunes 卸载失败" & Newline & " 正在卸载iTunes" & Newline & "卸载2个程序", LogOf(form))
        End Using
    End Sub

    <Fact>
    Public Sub WithNoAppleProgramOnlyTheCountIsLogged()
        ListPrograms("Other Maker Tool")
        UseStubs(True)
        Using form As MainForm = ShowMainForm()
            form.btnStart.PerformClick()
            Pump(Function() LogOf(form) <> "")
            ' The pause and one more round of messages give any later report time to arrive, so
            ' the assert would see it.
            Threading.Thread.Sleep(300)
            Application.DoEvents()

            Assert.Equal("卸载0个程序" & Newline, LogOf(form))
        End Using
    End Sub

    <Fact>
    Public Sub CancelBringsBackTheStartViewAndStartsNoFurtherProgram()
        Dim codes() As String = ListPrograms("iTunes", "Bonjour")
        UseStubs(True)
        Using form As MainForm = ShowMainForm()
            ' Cancel is clicked while the log shows that iTunes is being removed.
            Dim log As Control = form.Controls.Find("tbLog", True)(0)
            ' The handler runs inside Report's Send, so the worker stays blocked and the click
            ' happens before it moves on to Bonjour.
            AddHandler log.TextChanged, Sub()
                                            If log.Text.StartsWith(" 正在卸载iTunes") Then form.btnCancel.PerformClick()
                                        End Sub
            form.btnStart.PerformClick()
            ' Cancel only stops the next program, so iTunes still finishes before the checks.
            Pump(Function() LogOf(form).Contains("iTunes 卸载完成"))
            Threading.Thread.Sleep(300)
            Application.DoEvents()

            Assert.True(form.pnlTop.Visible)
            Assert.False(form.btnCancel.Visible)
            Assert.DoesNotContain("Bonjour", LogOf(form))
            Assert.True(IsListed(codes(1)))
        End Using
    End Sub

    <Fact>
    Public Sub OnlyNamesStartingWithAnAppleNameAreRemovedInAppleOrderOnTheCallersThread()
        ' QuickTime 7 and My iTunes Helper do not start with an Apple name and are skipped.
        ListPrograms("Apple Application Support (32-bit)", "Bonjour", "QuickTime 7", "My iTunes Helper",
                     "Apple Mobile Device Support", "iTunes", "Apple Software Update")
        ' This entry sits under Wow6432Node, which FindApps reads after the first key, so it
        ' follows the 32-bit entry that shares its Apple name.
        ListProgram("Apple Application Support (64-bit)", "SOFTWARE\Wow6432Node\Microsoft")
        UseStubs(False)
        Dim names As New List(Of String)
        Dim threads As New HashSet(Of Integer)
        ' StartUnistall captures this context, so Send hands each report to this thread, where
        ' Pump's DoEvents runs it.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim manager As AppUnistaller = AppUnistaller.CreateInstance()
        AddHandler manager.Progress, Sub(sender, e)
                                         threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
                                         If e.Detail = AppInstallType.Uninstalling Then names.Add(e.Message)
                                     End Sub
        manager.StartUnistall()
        Pump(Function() names.Count = 6)

        Assert.Equal({"iTunes", "Apple Software Update", "Apple Mobile Device Support", "Bonjour",
                      "Apple Application Support (32-bit)", "Apple Application Support (64-bit)"}, names)
        ' Every report was raised on the test thread, never on the worker.
        Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, threads)
    End Sub

End Class
