Public Class ScanTests
    Shared Function Make(ByVal root As String, ByVal name As String, ByVal content As String) As String
        Dim p As String = Path.Combine(root, name)
        Directory.CreateDirectory(Path.GetDirectoryName(p))
        File.WriteAllText(p, content)
        Return p
    End Function

    Shared Function Rows(ByVal f As Global.TranscriptiScan.TranscriptiScan) As List(Of String)
        Dim l As New List(Of String)
        For Each i As ListViewItem In f.LstFound.Items
            Dim pair() As String = {Path.GetFileName(i.Text), Path.GetFileName(i.SubItems(1).Text)}
            Array.Sort(pair)
            l.Add(Join(pair, "="))
        Next
        l.Sort()
        Return l
    End Function

    <Fact>
    Sub CustomFolderScanListsEveryLevelAndReportsEachMatchingPairOnce()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  Dim root As String = Path.Combine(dir, "scan")
                  Dim x As String = New String("x"c, 300), y As String = New String("y"c, 300)
                  Make(root, "a.dat", x)
                  Dim skipped As String = Make(root, "skip.dat", x)
                  Make(root, "e.dat", "unique")
                  Make(root, "L1/b.dat", x)
                  Make(root, "L1/L2a/c.dat", y)
                  Make(root, "L1/L2b/L3/d.dat", y)
                  File.WriteAllText(Path.Combine(dir, "Exclusions"), skipped & "?")
                  Dim f = Open("Custom", "1", "CustomFolder", root)
                  f.cmdScan.PerformClick()
                  Dim listed As New List(Of String)
                  For Each i As ListViewItem In f.LstFiles.Items
                      listed.Add(Path.GetFileName(i.Text))
                  Next
                  listed.Sort()
                  Assert.Equal({"a.dat", "b.dat", "c.dat", "d.dat", "e.dat"}, listed.ToArray())
                  Assert.Equal({"a.dat=b.dat", "c.dat=d.dat"}, Rows(f).ToArray())
                  Assert.Equal("Found 2 matching combinations.", f.lblStatus.Text)
                  Assert.Equal(Format(Today, "MM/dd/yyyy"), Setting("LastScan"))
                  Assert.True(f.cmdScan.Visible)
              End Sub)
    End Sub

    <Fact>
    Sub CompleteAccuracyTellsApartFilesThatRecommendedMatches()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  Dim head As String = New String("h"c, 1000)
                  Make(dir, "scan/p.dat", head & "tail one")
                  Make(dir, "scan/q.dat", head & "tail two")
                  Dim f = Open("Custom", "1", "CustomFolder", Path.Combine(dir, "scan"))
                  f.optM.PerformClick()
                  f.cmdScan.PerformClick()
                  Assert.Equal({"p.dat=q.dat"}, Rows(f).ToArray())
                  f.optC.PerformClick()
                  f.cmdScan.PerformClick()
                  Assert.Empty(Rows(f))
                  Assert.Equal("Found 0 matching combinations.", f.lblStatus.Text)
              End Sub)
    End Sub

    <Fact>
    Sub ScanOfFewerThanTwoFilesSaysNoFilesFoundAndRestoresTheControls()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  Make(dir, "scan/only.dat", "one")
                  Dim f = Open("Custom", "1", "CustomFolder", Path.Combine(dir, "scan"))
                  f.cmdScan.PerformClick()
                  Assert.Equal("No files found.", f.lblStatus.Text)
                  Assert.True(f.cmdScan.Visible)
                  Assert.False(f.cmdCancel.Visible)
                  Assert.True(f.optC.Enabled And f.optCustom.Enabled And f.optIntelli.Enabled And f.cmdBrowse.Enabled)
              End Sub)
    End Sub
End Class
