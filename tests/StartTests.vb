Public Class StartTests
    <Fact>
    Sub FirstStartShowsThePromptAndAgreeingLoadsStoredSettings()
        RunUi(Sub()
                  Fresh()
                  My.Computer.Registry.SetValue(Key, "CustomFolder", "/srv/data")
                  My.Computer.Registry.SetValue(Key, "Custom", "1")
                  Dim prompt As Form = Nothing
                  Dim t As New Timer With {.Interval = 50}
                  AddHandler t.Tick, Sub()
                                         For Each f As Form In Application.OpenForms
                                             If f.Name = "EULA" AndAlso f.Visible Then prompt = f : t.Stop() : CType(f.Controls("cmdAgree"), Button).PerformClick() : Exit For
                                         Next
                                     End Sub
                  t.Start()
                  Dim main As New Global.TranscriptiScan.TranscriptiScan()
                  main.Show()
                  Assert.NotNull(prompt)
                  Assert.False(prompt.Visible)
                  Assert.Equal("0", Setting("EULA"))
                  Assert.Equal("/srv/data", main.txtDir.Text)
                  Assert.True(main.optCustom.Checked)
                  Assert.True(main.cmdBrowse.Enabled)
              End Sub)
    End Sub
End Class
