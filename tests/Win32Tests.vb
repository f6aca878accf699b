Imports System.Windows.Forms
Imports CommonUtility
Imports Xunit

Public Class Win32Tests

    <Fact>
    Public Sub GetRunningInstance_FindsAnotherCopyOnly()
        ' A copy of /bin/sleep under a name of its own means only these two processes answer the
        ' lookup.
        Dim copy = IO.Path.Combine(IO.Path.GetTempPath(), "cusleeper")
        IO.File.Copy("/bin/sleep", copy, True)
        Dim first = Process.Start(copy, "60")
        Dim second = Process.Start(copy, "60")
        Try
            ' The short pause lets both processes exist before the lookup.
            Threading.Thread.Sleep(300)
            Dim found = clsWin32Helper.GetRunningInstance("cusleeper")
            ' Either copy may be returned; which one is not fixed.
            Assert.Contains(found.Id, {first.Id, second.Id})
        Finally
            first.Kill()
            second.Kill()
            first.WaitForExit()
            second.WaitForExit()
        End Try
        ' Once both have exited, nothing of that name is found.
        Assert.Null(clsWin32Helper.GetRunningInstance("cusleeper"))
        Dim self = Process.GetCurrentProcess()
        Dim other = clsWin32Helper.GetRunningInstance(self.ProcessName)
        ' Looking up the test process's own name must never return the test process itself.
        Assert.True(other Is Nothing OrElse other.Id <> self.Id)
    End Sub

    <Fact>
    Public Sub SetForegroundWindowAndShowWindow_AnswerForAWindow()
        Using form As New Form()
            form.Show()
            ' Both calls answer True for a shown window; a zero handle gives False.
            Assert.True(clsWin32Helper.SetForegroundWindow(form.Handle))
            Assert.True(clsWin32Helper.ShowWindow(form.Handle, 9))
            Assert.False(clsWin32Helper.SetForegroundWindow(IntPtr.Zero))
        End Using
    End Sub

End Class
