''' <summary>
''' Tests the scan itself: which files a custom-folder scan lists at every depth, which files the
''' Exclusions file leaves out, how matching pairs and the accuracy options are reported, the
''' IntelliScan mode, cancelling, and the duration label. Each test runs through RunUi, makes files
''' in a fresh folder with Make, opens the form with settings, presses cmdScan, and then checks
''' LstFiles, LstFound, lblStatus and which controls are enabled. The cancel and duration tests rely
''' on a Windows Forms timer that ticks while the cmdScan press is still running, so those tests
''' pass only if the scan keeps processing messages.
''' </summary>
Public Class ScanTests
    <Fact>
    Sub CustomFolderScanListsEveryLevelLeavesOutExclusionsAndReportsEachPairOnce()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  Dim root As String = Path.Combine(dir, "scan")
                  ' a and b, plus the three skip files, share x; c and d share y.
                  Dim x As String = New String("x"c, 300), y As String = New String("y"c, 300)
                  Make(root, "a.dat", x)
                  ' Make returns the full path, which is written to Exclusions, so x content in
                  ' five files still yields the single row a=b.
                  Dim skipped As String = Make(root, "skip.dat", x)
                  Make(root, "e.dat", "unique")
                  Make(root, "L1/b.dat", x)
                  Make(root, "L1/L2a/c.dat", y)
                  Make(root, "L1/L2b/L3/d.dat", y)
                  ' Two folders side by side below level 2, each with a subfolder of its own.
                  Make(root, "L1/L2b/M3/M4/g.dat", "z")
                  Make(root, "L1/L2b/N3/N4/h.dat", "z")
                  Dim skipped1 As String = Make(root, "L1/skip1.dat", x)
                  Dim skipped2 As String = Make(root, "L1/L2a/skip2.dat", x)
                  ' Each excluded path is followed by "?", which is the same format the exclusion
                  ' button writes.
                  File.WriteAllText(Path.Combine(dir, "Exclusions"), skipped & "?" & skipped1 & "?" & skipped2 & "?")
                  Dim f = Open("Custom", "1", "CustomFolder", root)
                  Press(f.cmdScan)
                  Dim listed As New List(Of String)
                  For Each i As ListViewItem In f.LstFiles.Items
                      listed.Add(Path.GetFileName(i.Text))
                  Next
                  listed.Sort()
                  Assert.Equal({"a.dat", "b.dat", "c.dat", "d.dat", "e.dat", "g.dat", "h.dat"}, listed.ToArray())
                  ' Each pair appears once and in one order, so b.dat=a.dat must not show up as a
                  ' second row.
                  Assert.Equal({"a.dat=b.dat", "c.dat=d.dat", "g.dat=h.dat"}, Rows(f).ToArray())
                  ' The count in the status text equals the number of rows.
                  Assert.Equal("Found 3 matching combinations.", f.lblStatus.Text)
                  ' The scan stores today's date in the LastScan setting as MM/dd/yyyy.
                  Assert.Equal(Format(Today, "MM/dd/yyyy"), Setting("LastScan"))
                  Assert.True(f.cmdScan.Visible)
              End Sub)
    End Sub

    <Fact>
    Sub CompleteAccuracyTellsApartFilesThatRecommendedMatches()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  ' p and q share 1000 leading characters and differ only in their tails.
                  Dim head As String = New String("h"c, 1000)
                  Make(dir, "scan/p.dat", head & "tail one")
                  Make(dir, "scan/q.dat", head & "tail two")
                  ' Bytes 1, 23 and 12, 3: their decimal digits alone read alike.
                  Make(dir, "scan/k.dat", ChrW(1) & ChrW(23))
                  Make(dir, "scan/m.dat", ChrW(12) & ChrW(3))
                  Dim f = Open("Custom", "1", "CustomFolder", Path.Combine(dir, "scan"))
                  ' With optM, the tails are not compared, so p and q match, while k and m must
                  ' still stay apart.
                  f.optM.PerformClick()
                  Press(f.cmdScan)
                  Assert.Equal({"p.dat=q.dat"}, Rows(f).ToArray())
                  f.optC.PerformClick()
                  Press(f.cmdScan)
                  ' With optC, whole contents are compared, so the differing tails leave no row.
                  Assert.Empty(Rows(f))
                  Assert.Equal("Found 0 matching combinations.", f.lblStatus.Text)
              End Sub)
    End Sub

    <Fact>
    Sub ScanOfFewerThanTwoFilesSaysNoFilesFoundAndRestoresTheControls()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  ' A single file cannot form a pair, so the scan ends at once.
                  Make(dir, "scan/only.dat", "one")
                  Dim f = Open("Custom", "1", "CustomFolder", Path.Combine(dir, "scan"))
                  Press(f.cmdScan)
                  Assert.Equal("No files found.", f.lblStatus.Text)
                  Assert.True(f.cmdScan.Visible)
                  Assert.False(f.cmdCancel.Visible)
                  Assert.True(f.optC.Enabled And f.optCustom.Enabled And f.optIntelli.Enabled And f.cmdBrowse.Enabled)
              End Sub)
    End Sub

    <Fact>
    Sub IntelliScanFindsTwoCopiesOfARunningProgram()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  Dim outside As New List(Of String)
                  For Each d As String In Directory.GetDirectories("/")
                      ' Every root folder except the one holding the temp path is excluded with a
                      ' wildcard, and every root file is excluded too, so IntelliScan searches
                      ' only the temp tree.
                      If Not Path.GetTempPath().StartsWith(d & "/") Then outside.Add(d & "\*")
                  Next
                  outside.AddRange(Directory.GetFiles("/"))
                  File.WriteAllText(Path.Combine(dir, "Exclusions"), Join(outside.ToArray(), "?") & "?")
                  Dim copies As New List(Of Process)
                  For Each copy As String In {"a/nap", "b/nap"}
                      Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(dir, copy)))
                      File.Copy("/bin/sleep", Path.Combine(dir, copy))
                      Process.Start("chmod", "+x " & Path.Combine(dir, copy)).WaitForExit()
                      ' Two copies of sleep, each running for 600 seconds, act as identical
                      ' programs that are running.
                      copies.Add(Process.Start(Path.Combine(dir, copy), "600"))
                  Next
                  Try
                      Dim f = Open("IntelliScan", "1")
                      Press(f.cmdScan)
                      Dim found As Boolean = False
                      For Each i As ListViewItem In f.LstFound.Items
                          ' The two paths are sorted, so the pair is found whichever column holds
                          ' which copy.
                          If {i.Text, i.SubItems(1).Text}.OrderBy(Function(x) x).SequenceEqual({Path.Combine(dir, "a/nap"), Path.Combine(dir, "b/nap")}) Then found = True
                      Next
                      ' On failure, the message lists every row that was found.
                      Assert.True(found, Join(Rows(f).ToArray(), ", "))
                  Finally
                      For Each c As Process In copies
                          ' The copies are killed even when the assertion fails, so no process
                          ' outlives the test.
                          If Not c.HasExited Then c.Kill()
                      Next
                  End Try
              End Sub)
    End Sub

    ' Enough files that comparing every pair takes some seconds.
    Shared Function Many(ByVal dir As String) As String
        For n As Integer = 1 To 40
            ' ChrW(64 + n) runs from "A" at n = 1 to "h" at n = 40, so no two files match and all
            ' 780 pairs must be compared in full.
            Make(dir, "scan/f" & n & ".dat", New String(ChrW(64 + n), 1500))
        Next
        Return Path.Combine(dir, "scan")
    End Function

    <Fact>
    Sub CancelStopsTheScanAndEnablesTheOptionsAgain()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  ' chkWindows ends up enabled after the cancel, while chkSystem and chkSystem32
                  ' end up disabled.
                  Dim f = Open("Custom", "1", "CustomFolder", Many(dir), "Windows", "1", "All", "1")
                  Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
                  AddHandler t.Tick, Sub()
                                         ' The timer stops itself before pressing cancel, so
                                         ' cancel is pressed only once, after the scan reaches
                                         ' stage B.
                                         If f.lblStatus.Text.StartsWith("Stage B") Then t.Stop() : Press(f.cmdCancel)
                                     End Sub
                  t.Start()
                  Press(f.cmdScan)
                  ' After a cancel the status reads "..." and LstFound stays hidden.
                  Assert.Equal("...", f.lblStatus.Text)
                  Assert.True(f.cmdScan.Visible)
                  Assert.False(f.cmdCancel.Visible)
                  Assert.True(f.optC.Enabled And f.optH.Enabled And f.optM.Enabled And f.optFull.Enabled And f.optQuick.Enabled And f.optCustom.Enabled And f.optIntelli.Enabled And f.cmdBrowse.Enabled)
                  Assert.True(f.chkWindows.Enabled)
                  Assert.False(f.chkSystem.Enabled Or f.chkSystem32.Enabled)
                  Assert.False(f.LstFound.Visible)
              End Sub)
    End Sub

    <Fact>
    Sub DurationCountsWhileTheScanRunsAndStopsWhenItEnds()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  Dim f = Open("Custom", "1", "CustomFolder", Many(dir), "All", "1")
                  Dim seen As New List(Of String)
                  Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
                  AddHandler t.Tick, Sub()
                                         ' The label is sampled every 100 ms while the scan runs,
                                         ' and each distinct text is kept once.
                                         If Not seen.Contains(f.lblDuration.Text) Then seen.Add(f.lblDuration.Text)
                                     End Sub
                  t.Start()
                  Press(f.cmdScan)
                  t.Stop()
                  Assert.Contains("00:00:01", seen)
                  ' For 00:00:02 to be seen, the scan must run for more than two seconds.
                  Assert.Contains("00:00:02", seen)
                  Dim shown As String = f.lblDuration.Text
                  ' The condition is never true, so the test waits the full 1.5 seconds; an
                  ' unchanged label then shows that the count stopped.
                  WaitFor(Function() False, 1.5)
                  Assert.Equal(shown, f.lblDuration.Text)
              End Sub)
    End Sub
End Class
