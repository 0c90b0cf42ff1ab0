Public Class ScheduleTests
    ' The clock is set with faketime to ten seconds before the stored time on the stored day, and
    ' the program runs on its own; the scheduled scan leaves that day's LastScan. The last run is
    ' in a 24-hour time format.
    <Fact>
    Sub AScheduledScanRunsAtTheStoredTimeDailyAndWeekly()
        RunUi(Sub()
                  Dim day As New Date(2027, 3, 2)
                  For Each run As String() In {({"0", "en_US"}), ({"1", "en_US"}), ({"0", "en_GB"})}
                      Dim weekly As String = run(0)
                      Dim dir As String = Fresh()
                      Store("EULA", "0", "Custom", "1", "CustomFolder", OnePair(dir), "Schedule", "1", "TOD", "2:00 PM",
                            "Daily", CStr(1 - CInt(weekly)), "Weekly", weekly, "DOY", CStr(day.DayOfYear), "DOW", CStr(CInt(day.DayOfWeek)))
                      Dim program As Process = StartProgram(dir, "env", "LANG=" & run(1) & ".UTF-8 faketime ""2027-03-02 13:59:50"" mono")
                      Try
                          Assert.True(WaitFor(Function() StoredText(dir).Contains(">03/02/2027<"), 90), Join(run))
                      Finally
                          ' faketime runs the program as its child, and ends with it.
                          Output("pkill", "-P " & program.Id)
                          If Not program.WaitForExit(10000) Then program.Kill()
                      End Try
                  Next
              End Sub)
    End Sub

    ' The scheduled scan's results, read from the names that the program's window gives its labels.
    <Fact>
    Sub AScheduledScanListsEveryFolderAndTellsApartFilesThatReadAlike()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  Dim root As String = Path.Combine(dir, "scan")
                  ' Two folders side by side below level 2, each with a subfolder of its own; and bytes
                  ' 1, 23 and 12, 3, whose decimal digits alone read alike.
                  Make(root, "L1/L2/M3/M4/g.dat", "z")
                  Make(root, "L1/L2/N3/N4/h.dat", "z")
                  Make(root, "k.dat", ChrW(1) & ChrW(23))
                  Make(root, "m.dat", ChrW(12) & ChrW(3))
                  Store("EULA", "0", "Custom", "1", "CustomFolder", root, "Schedule", "1", "TOD", "2:00 PM", "Daily", "1")
                  ' The clock starts late in the stored minute, so the scans that it repeats end soon.
                  Dim program As Process = StartProgram(dir, "faketime", """2027-03-02 14:00:45"" mono")
                  Try
                      Assert.True(WaitFor(Function() StoredText(dir).Contains(">03/02/2027<"), 60))
                      For Each label As String In {"Total Files: 4", "Found 1 matching combinations."}
                          Assert.True(WaitFor(Function() Output("xdotool", "search --name ""^" & label & "$""") <> "", 60), label)
                      Next
                  Finally
                      Output("pkill", "-P " & program.Id)
                      If Not program.WaitForExit(10000) Then program.Kill()
                  End Try
              End Sub)
    End Sub
End Class
