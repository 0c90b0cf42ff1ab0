''' <summary>
''' Starts the program two ways and checks what its licence prompt decides. The first test makes the
''' main window in this process and agrees through a timer whose ticks run while the prompt is shown
''' modally during the window's start. The stored settings must then show in the window. The second
''' test runs the built program as a separate process on the test display and clicks I Disagree with
''' xdotool, so the process must end without storing EULA.
''' </summary>
Public Class StartTests
    <Fact>
    Sub FirstStartShowsThePromptAndAgreeingLoadsStoredSettings()
        RunUi(Sub()
                  Fresh()
                  My.Computer.Registry.SetValue(Key, "CustomFolder", "/srv/data")
                  My.Computer.Registry.SetValue(Key, "Custom", "1")
                  Dim prompt As Form = Nothing
                  ' The timer stops at the first visible prompt it finds, so Agree is clicked only
                  ' once.
                  Dim t As New Timer With {.Interval = 50}
                  AddHandler t.Tick, Sub()
                                         For Each f As Form In Application.OpenForms
                                             If f.Name = "EULA" AndAlso f.Visible Then prompt = f : t.Stop() : CType(f.Controls("cmdAgree"), Button).PerformClick() : Exit For
                                         Next
                                     End Sub
                  t.Start()
                  Dim main As New Global.TranscriptiScan.TranscriptiScan()
                  main.Show()
                  ' Only the timer sets prompt, so this shows the prompt appeared before Show
                  ' returned.
                  Assert.NotNull(prompt)
                  Assert.False(prompt.Visible)
                  Assert.Equal("0", Setting("EULA"))
                  Assert.Equal("/srv/data", main.txtDir.Text)
                  Assert.True(main.optCustom.Checked)
                  Assert.True(main.cmdBrowse.Enabled)
              End Sub)
    End Sub

    <Fact>
    Sub DisagreeingEndsTheProgram()
        RunUi(Sub()
                  Dim dir As String = Fresh()
                  Dim program As Process = StartProgram(dir, "mono", "")
                  Try
                      ' The centre of I Disagree, from the prompt's designer layout (414 x 291). The
                      ' prompt is looked up and clicked again until the program ends, in case a click
                      ' comes before it takes input or Mono makes its window anew.
                      For n As Integer = 1 To 10
                          ' Waits up to 30 seconds for a visible window with the prompt's title
                          ' and takes the first id that xdotool prints.
                          Dim id As String = Split(Output("timeout", "30 xdotool search --sync --onlyvisible --name ""TranscriptiScan License Agreement"""), vbLf)(0)
                          Dim size As New Dictionary(Of String, Integer)
                          ' getwindowgeometry --shell prints KEY=value lines, among them WIDTH and
                          ' HEIGHT.
                          For Each line As String In Output("xdotool", "getwindowgeometry --shell " & id).Split(ChrW(10))
                              If line.Contains("=") Then size(Split(line, "=")(0)) = CInt(Split(line, "=")(1))
                          Next
                          ' The designer point is scaled to the window's real size with integer
                          ' division: at 414 x 291 it stays 364, 267, and at 828 x 582 it becomes
                          ' 728, 534. With no WIDTH line, no click is sent and the loop tries
                          ' again.
                          If size.ContainsKey("WIDTH") Then Output("xdotool", "mousemove --window " & id & " " & (364 * size("WIDTH") \ 414) & " " & (267 * size("HEIGHT") \ 291) & " click 1")
                          If program.WaitForExit(2000) Then Exit For
                      Next
                      Assert.True(program.HasExited)
                      ' After disagreeing, no EULA value may appear in the program's own registry
                      ' file.
                      Assert.DoesNotContain("EULA", StoredText(dir))
                  Finally
                      If Not program.HasExited Then program.Kill()
                  End Try
              End Sub)
    End Sub
End Class
