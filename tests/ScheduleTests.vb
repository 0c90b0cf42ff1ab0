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
                      For Each s As String() In {({"EULA", "0"}), ({"Custom", "1"}), ({"CustomFolder", OnePair(dir)}), ({"Schedule", "1"}), ({"TOD", "2:00 PM"}),
                                                 ({"Daily", CStr(1 - CInt(weekly))}), ({"Weekly", weekly}), ({"DOY", CStr(day.DayOfYear)}), ({"DOW", CStr(CInt(day.DayOfWeek))})}
                          My.Computer.Registry.SetValue(Key, s(0), s(1))
                      Next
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
End Class
