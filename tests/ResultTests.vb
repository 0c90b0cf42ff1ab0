''' <summary>
''' Tests what the result list does after a scan: ticking or clearing every row, deleting ticked
''' pairs, and adding ticked paths to the exclusion list. Each test makes files in a fresh folder,
''' opens the form on a custom folder, presses cmdScan, and then works on LstFound rows, where the
''' row text holds one path of a matching pair and SubItems(1) holds the other. Answer sets the
''' dialog reply before a button is pressed, and returns the prompt texts that the test then checks.
''' </summary>
Public Class ResultTests
    ' Three pairs of matching files in one folder, scanned: three ticked result rows.
    Shared Function ThreePairs(ByVal dir As String) As Global.TranscriptiScan.TranscriptiScan
        ' Both files for a letter hold 200 copies of that letter, so they match each other but no
        ' other letter's files.
        For Each c As String In {"a", "b", "c"}
            Make(dir, "scan/" & c & "1.dat", New String(c(0), 200))
            Make(dir, "scan/" & c & "2.dat", New String(c(0), 200))
        Next
        ' The arguments after the mode come as name/value pairs, here pointing CustomFolder at the
        ' scan folder.
        Dim f = Open("Custom", "1", "CustomFolder", Path.Combine(dir, "scan"))
        Press(f.cmdScan)
        Assert.Equal(3, f.LstFound.Items.Count)
        Return f
    End Function

    Shared Function OnDisk(ByVal f As Global.TranscriptiScan.TranscriptiScan, ByVal row As ListViewItem) As Boolean
        ' And, not AndAlso, checks both paths; the result is true only while both files of the
        ' pair still exist.
        Return File.Exists(row.Text) And File.Exists(row.SubItems(1).Text)
    End Function

    <Fact>
    Sub CheckUncheckAllTicksOrClearsEveryPair()
        RunUi(Sub()
                  Dim f = ThreePairs(Fresh())
                  ' The rows arrive ticked, so the first click clears every row and the second
                  ' ticks them all again.
                  Click(f.chkALL)
                  Assert.True(f.LstFound.Items.Cast(Of ListViewItem).All(Function(i) Not i.Checked))
                  Click(f.chkALL)
                  Assert.True(f.LstFound.Items.Cast(Of ListViewItem).All(Function(i) i.Checked))
              End Sub)
    End Sub

    <Fact>
    Sub DeleteRemovesOnlyTheTickedPairsAfterYes()
        ' Each pass keeps a different row, so deletion is checked for the last, middle and first
        ' positions.
        For Each unticked As Integer In {2, 1, 0}
            RunUi(Sub()
                      Dim f = ThreePairs(Fresh())
                      ' The rows are copied to a list so they can still be checked after they
                      ' leave LstFound.
                      Dim rows As List(Of ListViewItem) = f.LstFound.Items.Cast(Of ListViewItem).ToList()
                      rows(unticked).Checked = False
                      ' A "No" reply must show the prompt once and leave all three pairs on disk
                      ' and in the list.
                      Dim texts = Answer("No")
                      Press(f.cmdDelete)
                      Assert.Equal({"Warning! You are about to permanently delete the selected files. Are you sure that you want to proceed?"}, texts.ToArray())
                      Assert.True(rows.All(Function(r) OnDisk(f, r)))
                      Assert.Equal(3, f.LstFound.Items.Count)
                      Answer("Yes")
                      Press(f.cmdDelete)
                      For n As Integer = 0 To 2
                          ' Only the kept row's files survive; with unticked = 1, rows 0 to 2
                          ' expect False, True, False.
                          Assert.Equal(n = unticked, OnDisk(f, rows(n)))
                      Next
                      ' The row that remains is the same ListViewItem object, not a rebuilt one.
                      Assert.Equal({rows(unticked)}, f.LstFound.Items.Cast(Of ListViewItem).ToArray())
                      Assert.Equal("Files deleted...", f.lblStatus.Text)
                  End Sub)
        Next
    End Sub

    <Fact>
    Sub ExcludeAddsEveryTickedPathOnceAndTheNextScanLeavesThemOut()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  ' A triple gives two rows that share a path; two pairs give one row each.
                  Dim paths As New List(Of String)
                  For Each name As String In {"x1", "x2", "x3", "y1", "y2", "z1", "z2"}
                      paths.Add(Make(dir, "scan/" & name & ".dat", New String(name(0), 200)))
                  Next
                  ' These two differ in content, so they form no row but are still listed by the
                  ' rescan.
                  Make(dir, "scan/u1.dat", "one of a kind")
                  Make(dir, "scan/u2.dat", "another one")
                  Dim f = Open("Custom", "1", "CustomFolder", Path.Combine(dir, "scan"))
                  Press(f.cmdScan)
                  ' The triple gives two rows, and y and z give one each, so there are four.
                  Assert.Equal(4, f.LstFound.Items.Count)
                  ' The last row is left out first, then added on its own.
                  Dim last As ListViewItem = f.LstFound.Items(3)
                  last.Checked = False
                  Dim texts = Answer("Yes")
                  ' Only the three ticked rows are excluded and removed; the unticked row stays on
                  ' its own.
                  Press(f.cmdIgnore)
                  Assert.Equal({"Are you sure that you want to add the selected items to the exclusion list?"}, texts.ToArray())
                  Assert.Equal({last}, f.LstFound.Items.Cast(Of ListViewItem).ToArray())
                  last.Checked = True
                  Answer("Yes")
                  Press(f.cmdIgnore)
                  Assert.Equal(0, f.LstFound.Items.Count)
                  Dim list As List(Of String) = Excluded(f)
                  For Each p As String In paths
                      ' A path that sits in two ticked rows is added only once, compared
                      ' case-insensitively.
                      Assert.Equal(1, list.FindAll(Function(e) LCase(e) = LCase(p)).Count)
                  Next
                  ' The Exclusions file ends each entry with "?", so two entries p and q are
                  ' stored as "p?q?".
                  Assert.Equal(Join(list.ToArray(), "?") & "?", File.ReadAllText(Path.Combine(dir, "Exclusions")))
                  Press(f.cmdScan)
                  ' After the rescan only the two unique files are listed, and all seven excluded
                  ' paths are left out.
                  Assert.Equal({"u1.dat", "u2.dat"}, f.LstFiles.Items.Cast(Of ListViewItem).Select(Function(i) Path.GetFileName(i.Text)).OrderBy(Function(n) n).ToArray())
              End Sub)
    End Sub
End Class
