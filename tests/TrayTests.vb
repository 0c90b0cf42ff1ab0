Imports System.Reflection

Public Class TrayTests
    <Fact>
    Sub HiddenScanGoesToTheTrayAndRemindsOfPendingResultsEverySixtiethTick()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  Dim f = Open("Custom", "1", "CustomFolder", OnePair(dir), "ScanInBackground", "1", "BalloonTips", "1")
                  Press(f.cmdScan)
                  Assert.False(f.Visible)
                  Assert.True(f.n1.Visible)
                  Assert.True(f.tmrReminder.Enabled)
                  For n As Integer = 1 To 59
                      Tick(f.tmrReminder)
                  Next
                  Assert.Equal("Found 1 matching combinations.", f.n1.BalloonTipText)
                  Tick(f.tmrReminder)
                  Assert.Equal("Reminder: Found 1 matching combinations." & vbCrLf & "Please select an action.", f.n1.BalloonTipText)
              End Sub)
    End Sub

    <Fact>
    Sub MinimisingHidesToTheTrayAndDoubleClickingTheIconBringsTheWindowBack()
        RunUi(Sub()
                  Fresh()
                  ' Minimising needs a window manager on the display.
                  Dim wm As Process = Process.Start("openbox")
                  Try
                      Assert.True(WaitFor(Function() Output("xdotool", "get_num_desktops").Trim() <> "", 20), "wm")
                      Dim f = Open()
                      ' tmrBG sets Opacity on every tick, and under Mono each set rewrites the window's
                      ' _NET_WM_STATE, dropping the window manager's minimised mark: it is stopped
                      ' while the window is minimised, and runs again before it is brought back.
                      WaitFor(Function() f.Opacity = 1)
                      f.tmrBG.Stop()
                      ' The request is made again until the window manager has taken the window.
                      For n As Integer = 1 To 10
                          f.WindowState = FormWindowState.Minimized
                          If WaitFor(Function() Not f.Visible, 1) Then Exit For
                      Next
                      Assert.False(f.Visible, "wm exited " & wm.HasExited & " " & f.WindowState.ToString())
                      Assert.True(f.n1.Visible, "icon")
                      f.tmrBG.Start()
                      WaitFor(Function() False, 0.2)
                      GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.n1, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
                      Assert.True(f.Visible, "back")
                      Assert.False(f.n1.Visible)
                      Assert.Equal(FormWindowState.Normal, f.WindowState)
                  Finally
                      If Not wm.HasExited Then wm.Kill()
                      wm.WaitForExit()
                  End Try
              End Sub)
    End Sub

    <Fact>
    Sub AProcessStartedLaterIsListedOnce()
        RunUi(Sub()
                  Fresh()
                  Dim f = Open()
                  Dim p As Process = Process.Start("sleep", "60")
                  Try
                      Threading.Thread.Sleep(300)
                      Tick(f.tmrProcess)
                      Tick(f.tmrProcess)
                      Dim rows = f.LstProcess.Items.Cast(Of ListViewItem).Where(Function(i) i.SubItems(1).Text = CStr(p.Id)).ToList()
                      Assert.Equal(1, rows.Count)
                      Assert.Equal({"sleep.exe", p.MainModule.FileName}, {rows(0).Text, rows(0).SubItems(2).Text})
                  Finally
                      p.Kill()
                  End Try
              End Sub)
    End Sub

    <Fact>
    Sub AnOrdinaryStartShowsTheWindow()
        RunUi(Sub()
                  For Each startup As String In {"0", "1"}
                      Fresh()
                      Dim f = Open("Startup", startup, "ScanInBackground", "1")
                      Assert.True(WaitFor(Function() f.Opacity = 1.0, 5))
                      Assert.True(f.Visible)
                      Assert.Equal(startup = "1", f.chkStartup.Checked)
                      f.Dispose()
                  Next
              End Sub)
    End Sub
End Class
