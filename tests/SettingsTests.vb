''' <summary>
''' Opens the program's main window on the UI thread, works its settings controls through the Ui
''' helpers, and checks both the value each change stores in the registry and that a window opened
''' afterwards shows it again. Each test starts from Fresh, so no setting or Exclusions file from an
''' earlier test carries over. Open stores the given settings before the window is made, so they are
''' what the window loads. Message boxes are answered by an Answer timer started before the click
''' that raises them, because a modal box holds the click until it closes.
''' </summary>
Public Class SettingsTests
    ''' <summary>
    ''' Searches the whole control tree, nested containers included, and takes the first match; with
    ''' no control of that name the indexing throws, which fails the test.
    ''' </summary>
    Shared Function Find(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Sub AccuracyAndScopeChoicesAreStoredAndComeBack()
        RunUi(Sub()
                  Fresh()
                  ' Each pair is a radio button and the registry value that clicking it must set
                  ' to "1"; the loop also checks the reverse, that a new window loads the stored
                  ' value as that button ticked.
                  For Each c As String() In {({"optH", "10,000"}), ({"optC", "All"}), ({"optM", "1000"}), ({"optFull", "LocalDisk"}), ({"optQuick", "SystemFolders"}), ({"optCustom", "Custom"}), ({"optIntelli", "IntelliScan"})}
                      Dim f = Open()
                      CType(Find(f, c(0)), RadioButton).PerformClick()
                      f.Dispose()
                      ' The value is read after the first window is gone, and the second window
                      ' must show the same button ticked from the registry alone.
                      Assert.Equal("1", Setting(c(1)))
                      Dim g = Open()
                      Assert.True(CType(Find(g, c(0)), RadioButton).Checked, c(0))
                      g.Dispose()
                  Next
              End Sub)
    End Sub

    <Fact>
    Sub BrowseRefusesAFolderNotOnDriveC()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  Make(dir, "pick/file.dat", "x")
                  Dim f = Open("Custom", "1", "CustomFolder", dir)
                  ' The picker's path is set beforehand to a folder under the temp folder, which
                  ' is not on drive C, so the program must refuse it.
                  f.fbd1.SelectedPath = Path.Combine(dir, "pick")
                  Dim texts = Answer("OK")
                  Press(f.cmdBrowse)
                  Assert.Equal({"Please select a folder on your hard drive."}, texts.ToArray())
                  ' Answer cancels the folder picker when it opens and clicks OK on the refusal;
                  ' the folder box and the stored CustomFolder must stay at C:\.
                  Assert.Equal("C:\", f.txtDir.Text)
                  Assert.Equal("C:\", Setting("CustomFolder"))
              End Sub)
    End Sub

    <Fact>
    Sub AddFolderAndAddFileRefusePathsNotOnDriveC()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  ' Exclusions holds entries, each ended by "?"; one entry is written so that the
                  ' test can check the file is left as it was.
                  File.WriteAllText(Path.Combine(dir, "Exclusions"), "keep?")
                  Dim f = Open()
                  ' The list as loaded is kept, so the check after the two refusals shows that
                  ' nothing was added.
                  Dim before As List(Of String) = Excluded(f)
                  f.fbd2.SelectedPath = dir
                  Dim texts = Answer("OK")
                  Press(f.cmdAdd)
                  ' Make returns the new file's full path, which lies under the temp folder and so
                  ' not on drive C.
                  f.ofd1.FileName = Make(dir, "file.dat", "x")
                  Dim texts2 = Answer("OK")
                  Press(f.cmdAdd2)
                  ' Each Answer records only the boxes raised after it starts, so together they
                  ' must hold the folder refusal and then the file refusal, one of each.
                  Assert.Equal({"Please select a folder on your hard drive.", "Please select a file on your hard drive."}, texts.Concat(texts2).ToArray())
                  Assert.Equal(before, Excluded(f))
                  Assert.Equal("keep?", File.ReadAllText(Path.Combine(dir, "Exclusions")))
              End Sub)
    End Sub

    <Fact>
    Sub ApplyKeepsTheTickedExclusionsAndTheNextStartLoadsThem()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  File.WriteAllText(Path.Combine(dir, "Exclusions"), "one?two?three?")
                  Dim f = Open()
                  ' chkAll2 toggles every entry: the first click unticks all of them and enables
                  ' Apply, and the second ticks them all again.
                  Click(f.chkAll2)
                  Assert.True(f.LstIgnore.Items.Cast(Of ListViewItem).All(Function(i) Not i.Checked) And f.cmdApply.Enabled)
                  Click(f.chkAll2)
                  Assert.True(f.LstIgnore.Items.Cast(Of ListViewItem).All(Function(i) i.Checked))
                  ' Apply is disabled by hand so that the next check shows a click on the list
                  ' itself enables it again.
                  f.cmdApply.Enabled = False
                  f.LstIgnore.Items(0).Checked = False
                  f.LstIgnore.FindItemWithText("two").Checked = False
                  Click(f.LstIgnore)
                  Assert.True(f.cmdApply.Enabled)
                  ' Worked out before Apply from the list as it stands, leaving out the two
                  ' unticked entries: the first row and the one reading "two".
                  Dim kept As List(Of String) = Excluded(f).FindAll(Function(e) e <> "two" And e <> f.LstIgnore.Items(0).Text)
                  ' Apply asks for confirmation, answered Yes; the file must then hold the kept
                  ' entries joined by "?" with a "?" after the last, so entries one and three
                  ' would be written as one?three?.
                  Answer("Yes")
                  Press(f.cmdApply)
                  Assert.Equal(kept, Excluded(f))
                  Assert.Equal(Join(kept.ToArray(), "?") & "?", File.ReadAllText(Path.Combine(dir, "Exclusions")))
                  f.Dispose()
                  Dim g = Open()
                  ' The entries read from the file are taken as the last rows of the list, after
                  ' any rows the window adds before them; they must come back in the same order
                  ' and ticked.
                  Dim loaded = g.LstIgnore.Items.Cast(Of ListViewItem).Skip(g.LstIgnore.Items.Count - kept.Count)
                  Assert.Equal(kept, loaded.Select(Function(i) i.Text).ToList())
                  Assert.True(loaded.All(Function(i) i.Checked))
              End Sub)
    End Sub

    <Fact>
    Sub FolderBoxesKeepOneFolderAndAreStored()
        RunUi(Sub()
                  Fresh()
                  ' Only System32 is stored as ticked, so the window opens with the System box
                  ' enabled.
                  Dim f = Open("Windows", "0", "System", "0", "System32", "1")
                  Assert.True(f.chkSystem.Enabled)
                  Dim texts = Answer("OK")
                  ' Unticking the last ticked folder is refused with a message, and both the box
                  ' and its stored value stay ticked.
                  Click(f.chkSystem32)
                  Assert.Equal({"You must select at least one folder to be scanned."}, texts.ToArray())
                  Assert.True(f.chkSystem32.Checked)
                  Assert.Equal("1", Setting("System32"))
                  ' Ticking Windows ticks both subfolder boxes and disables them, and the next
                  ' window must load that same state.
                  Click(f.chkWindows)
                  Assert.True(f.chkSystem.Checked And f.chkSystem32.Checked)
                  Assert.False(f.chkSystem.Enabled Or f.chkSystem32.Enabled)
                  f.Dispose()
                  Dim g = Open()
                  Assert.True(g.chkWindows.Checked And g.chkSystem.Checked And g.chkSystem32.Checked)
                  Assert.False(g.chkSystem.Enabled Or g.chkSystem32.Enabled)
                  ' Unticking Windows enables them again and System is then unticked, so the third
                  ' window must show only System32 ticked, with System still enabled.
                  Click(g.chkWindows)
                  Click(g.chkSystem)
                  Assert.True(g.chkSystem.Enabled And g.chkSystem32.Enabled)
                  g.Dispose()
                  Dim h = Open()
                  Assert.False(h.chkWindows.Checked Or h.chkSystem.Checked)
                  Assert.True(h.chkSystem32.Checked And h.chkSystem.Enabled)
              End Sub)
    End Sub

    <Fact>
    Sub BalloonTipsHiddenScanAndStartupAreStored()
        RunUi(Sub()
                  Fresh()
                  ' The current user's Run key, where the program writes its startup entry.
                  Dim run As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"
                  Dim f = Open()
                  ' Each box is clicked once from a fresh start; the stored values show that
                  ' balloon tips start ticked and the other two unticked.
                  Click(f.chkBP)
                  Click(f.chkBG)
                  Click(f.chkStartup)
                  Assert.Equal({"0", "1", "1"}, {Setting("BalloonTips"), Setting("ScanInBackground"), Setting("Startup")})
                  ' The startup entry is named TranscriptiScan and holds the path of this
                  ' process's entry assembly.
                  Assert.Equal(Reflection.Assembly.GetEntryAssembly().Location, My.Computer.Registry.GetValue(run, "TranscriptiScan", Nothing))
                  f.Dispose()
                  Dim g = Open()
                  Assert.False(g.chkBP.Checked)
                  Assert.True(g.chkBG.Checked)
                  ' WaitFor pumps messages for up to five seconds until the startup box shows
                  ' ticked.
                  Assert.True(WaitFor(Function() g.chkStartup.Checked, 5))
                  ' Unticking stores "0" and removes the Run value altogether.
                  Click(g.chkStartup)
                  Assert.Equal("0", Setting("Startup"))
                  Assert.Null(My.Computer.Registry.GetValue(run, "TranscriptiScan", Nothing))
              End Sub)
    End Sub

    <Fact>
    Sub SetScheduleStoresAndLocksTheScheduleAndTheNextStartShowsIt()
        RunUi(Sub()
                  Fresh()
                  Dim f = Open("Custom", "1")
                  Click(f.chkSchedule)
                  Assert.Equal("Scheduled to scan Custom Folder(s) daily at 1:00 AM.", f.lblSchedule.Text)
                  Assert.Equal({"1", "1:00 AM", CStr(Today.DayOfYear), CStr(CInt(Today.DayOfWeek))}, {Setting("Schedule"), Setting("TOD"), Setting("DOY"), Setting("DOW")})
                  Assert.False(f.optDaily.Enabled Or f.optWeekly.Enabled Or f.cmboTime.Enabled)
                  Click(f.chkSchedule)
                  Assert.Equal("Not scheduled to scan.", f.lblSchedule.Text)
                  Assert.Equal("0", Setting("Schedule"))
                  Assert.True(f.optDaily.Enabled And f.optWeekly.Enabled And f.cmboTime.Enabled)
                  f.optWeekly.PerformClick()
                  Assert.Equal({"0", "1"}, {Setting("Daily"), Setting("Weekly")})
                  Click(f.chkSchedule)
                  Dim weekly As String = "Scheduled to scan Custom Folder(s) every " & Today.DayOfWeek.ToString() & " at 1:00 AM."
                  Assert.Equal(weekly, f.lblSchedule.Text)
                  f.Dispose()
                  Dim g = Open()
                  Assert.Equal(weekly, g.lblSchedule.Text)
                  Assert.True(g.chkSchedule.Checked And g.optWeekly.Checked)
                  Assert.False(g.optDaily.Enabled Or g.optWeekly.Enabled Or g.cmboTime.Enabled)
              End Sub)
    End Sub
End Class
