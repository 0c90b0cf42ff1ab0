Imports System.Reflection

''' <summary>
''' Drives the tray icon n1 and the form's timers directly, and for the window's own behaviour
''' checks the display through xdotool.
''' </summary>
Public Class TrayTests
    <Fact>
    Sub HiddenScanGoesToTheTrayAndRemindsOfPendingResultsEverySixtiethTick()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  ' OnePair gives a folder with one pair of equal files, so the scan finds exactly
                  ' one combination; with ScanInBackground the scan hides the window and shows the
                  ' tray icon.
                  Dim f = Open("Custom", "1", "CustomFolder", OnePair(dir), "ScanInBackground", "1", "BalloonTips", "1")
                  Press(f.cmdScan)
                  Assert.False(f.Visible)
                  Assert.True(f.n1.Visible)
                  Assert.True(f.tmrReminder.Enabled)
                  ' Fifty-nine ticks leave the first balloon text as it was; only the sixtieth
                  ' turns it into the reminder.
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
                  ' Minimising needs a window manager on the display. Without one, xdotool counts 0
                  ' desktops.
                  Dim wm As Process = Process.Start("openbox")
                  Try
                      ' Val reads the leading number of xdotool's output and gives 0 when it
                      ' prints nothing.
                      Assert.True(WaitFor(Function() Val(Output("xdotool", "get_num_desktops")) > 0, 20), "wm")
                      Dim f = Open()
                      ' The window is looked up only once the form is fully opaque.
                      WaitFor(Function() f.Opacity = 1)
                      Dim id As String = Split(Output("timeout", "30 xdotool search --sync --onlyvisible --name ""^TranscriptiScan$"""), vbLf)(0)
                      ' Minimised through the window manager, as its title bar's button does.
                      Output("xdotool", "windowminimize " & id)
                      Assert.True(WaitFor(Function() Not f.Visible, 10), "hidden")
                      Assert.True(f.n1.Visible, "icon")
                      ' NotifyIcon's OnMouseDoubleClick is not public, so it is invoked through
                      ' reflection with a left-button double click.
                      GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.n1, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
                      ' The window is back on the screen. (Mono's Visible stays False: showing the
                      ' still minimised form raises SizeChanged, which hides it before it is restored.)
                      Assert.True(WaitFor(Function() Output("xdotool", "search --onlyvisible --name ""^TranscriptiScan$""").Contains(id), 10), "back")
                      ' The form must also leave the minimised state, not only reappear.
                      Assert.True(WaitFor(Function() f.WindowState = FormWindowState.Normal, 10), "normal")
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
                  ' A process started after the window opened, long-lived enough to outlast both
                  ' ticks.
                  Dim p As Process = Process.Start("sleep", "60")
                  Try
                      ' Gives the new process time to start before the process timer looks.
                      Threading.Thread.Sleep(300)
                      ' Two ticks, so a process seen on both must still give one row, found here
                      ' by its id in the second column.
                      Tick(f.tmrProcess)
                      Tick(f.tmrProcess)
                      Dim rows = f.LstProcess.Items.Cast(Of ListViewItem).Where(Function(i) i.SubItems(1).Text = CStr(p.Id)).ToList()
                      Assert.Equal(1, rows.Count)
                      ' The name column shows the executable name with .exe added, and the third
                      ' column shows its full path.
                      Assert.Equal({"sleep.exe", p.MainModule.FileName}, {rows(0).Text, rows(0).SubItems(2).Text})
                  Finally
                      p.Kill()
                  End Try
              End Sub)
    End Sub

    <Fact>
    Sub AnOrdinaryStartShowsTheWindow()
        RunUi(Sub()
                  ' Both Startup values are tried with hidden scan on; in an ordinary start the
                  ' window must show either way, and the box must match the stored value.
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

    ' The program runs in a time namespace whose clocks, as at boot, began a few seconds before it.
    <Fact>
    Sub AStartAtBootWithHiddenScanKeepsTheWindowHidden()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  Store("EULA", "0", "Startup", "1", "ScanInBackground", "1")
                  ' Uptime in whole seconds less three: with an uptime of 5000.42 it gives 4997,
                  ' so setting the namespace's monotonic and boot clocks back by that leaves the
                  ' program about three seconds after boot.
                  Dim n As Integer = CInt(Split(File.ReadAllText("/proc/uptime"), ".")(0)) - 3
                  Dim program As Process = StartProgram(dir, "unshare", "--time --fork --kill-child --monotonic=-" & n & " --boottime=-" & n & " mono")
                  Try
                      ' The window must exist, found without --onlyvisible; five seconds later the
                      ' program must still be running with no visible window of that title.
                      Assert.NotEqual("", Output("timeout", "30 xdotool search --sync --name ""^TranscriptiScan$""").Trim())
                      Threading.Thread.Sleep(5000)
                      Assert.False(program.HasExited)
                      Assert.Equal("", Output("xdotool", "search --onlyvisible --name ""^TranscriptiScan$""").Trim())
                  Finally
                      If Not program.HasExited Then program.Kill()
                      program.WaitForExit()
                  End Try
              End Sub)
    End Sub
End Class
