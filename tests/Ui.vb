Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives the program's own form as a user would: on a UI thread of its own, with its settings in
' the registry, answering its message boxes and dialogs.
Module Ui
    Public Const Key As String = "HKEY_CURRENT_USER\Software\TranscriptiScan"

    ' Mono's WinForms keeps to the thread that first used it, so every test body runs on one STA
    ' thread, in turn, and what it threw is rethrown here.
    Private ReadOnly work As New System.Collections.Concurrent.BlockingCollection(Of Action)

    Sub RunUi(ByVal body As Action)
        SyncLock work
            If uiThread Is Nothing Then
                uiThread = New Thread(Sub()
                                          StartDisplay()
                                          For Each item As Action In work.GetConsumingEnumerable()
                                              item()
                                          Next
                                      End Sub)
                uiThread.IsBackground = True
                uiThread.SetApartmentState(ApartmentState.STA)
                uiThread.Start()
            End If
        End SyncLock
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         For Each t As System.Windows.Forms.Timer In timers
                             t.Stop()
                         Next
                         timers.Clear()
                         For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                             f.Dispose()
                         Next
                         ' The windows leave the display now, not at the next test's first message.
                         Application.DoEvents()
                         done.Set()
                     End Try
                 End Sub)
        done.WaitOne()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
    End Sub
    Private uiThread As Thread

    ' The tests' own Xvfb, on a display it finds free, connected to at once: it ends when this
    ' process lets go of it. (xvfb-run -a can hand on a display that another user's server holds,
    ' and then fails.)
    Private Sub StartDisplay()
        Dim server As Process = Process.Start(New ProcessStartInfo("Xvfb", "-displayfd 1 -terminate -nolisten tcp -screen 0 1280x1024x24") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Environment.SetEnvironmentVariable("DISPLAY", ":" & server.StandardOutput.ReadLine())
        server.BeginErrorReadLine()
        Application.DoEvents()
    End Sub
    Private ReadOnly timers As New List(Of System.Windows.Forms.Timer)

    ' Pumps messages until the condition holds; False when the time ran out.
    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 30) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        While Not condition()
            If Now > deadline Then Return False
            Application.DoEvents()
            Thread.Sleep(5)
        End While
        Return True
    End Function

    ' Starts from no settings and no Exclusions file, in a folder of the test's own.
    Function Fresh() As String
        Dim settings As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\TranscriptiScan")
        For Each name As String In settings.GetValueNames()
            settings.DeleteValue(name)
        Next
        settings.Close()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "ts-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Environment.CurrentDirectory = dir
        Return dir
    End Function

    ' Stores the settings given, each as its name then its value.
    Sub Store(ParamArray settings() As String)
        For i As Integer = 0 To settings.Length - 1 Step 2
            My.Computer.Registry.SetValue(Key, settings(i), settings(i + 1))
        Next
    End Sub

    ' Opens the main window past an accepted licence prompt, as the program starts.
    Function Open(ParamArray settings() As String) As Global.TranscriptiScan.TranscriptiScan
        My.Computer.Registry.SetValue(Key, "EULA", "0")
        Store(settings)
        Dim f As New Global.TranscriptiScan.TranscriptiScan()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Brings the button's tab to the front, as a user does, and clicks it.
    Sub Press(ByVal b As Button)
        Dim c As Control = b
        While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        End While
        b.PerformClick()
    End Sub

    ' Clicks a check box as the mouse does: it toggles, then raises Click.
    Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    ' One tick of a form timer, raised through its Tick event.
    Sub Tick(ByVal t As System.Windows.Forms.Timer)
        GetType(System.Windows.Forms.Timer).GetMethod("OnTick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(t, {EventArgs.Empty})
    End Sub

    ' Answers the next message box with the named button and records its text. Modal dialogs
    ' opened before it (folder and file pickers) are cancelled.
    Function Answer(ByVal button As String) As List(Of String)
        Dim texts As New List(Of String)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                   If f.Modal AndAlso f.Visible Then
                                       Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                       If text Is Nothing Then
                                           f.DialogResult = DialogResult.Cancel
                                       Else
                                           texts.Add(CStr(text.GetValue(f)))
                                           For Each b As Control In f.Controls
                                               If TypeOf b Is Button AndAlso b.Text.Replace("&", "") = button Then t.Stop() : CType(b, Button).PerformClick()
                                           Next
                                       End If
                                   End If
                               Next
                           End Sub
        timers.Add(t)
        t.Start()
        Return texts
    End Function

    Function Make(ByVal root As String, ByVal name As String, ByVal content As String) As String
        Dim p As String = Path.Combine(root, name)
        Directory.CreateDirectory(Path.GetDirectoryName(p))
        File.WriteAllText(p, content)
        Return p
    End Function

    ' Two files with the same content, in a folder of their own.
    Function OnePair(ByVal dir As String) As String
        Make(dir, "scan/a.dat", "same")
        Make(dir, "scan/b.dat", "same")
        Return Path.Combine(dir, "scan")
    End Function

    ' The result rows, each as its two file names in order, sorted.
    Function Rows(ByVal f As Global.TranscriptiScan.TranscriptiScan) As List(Of String)
        Dim l As New List(Of String)
        For Each i As ListViewItem In f.LstFound.Items
            Dim pair() As String = {Path.GetFileName(i.Text), Path.GetFileName(i.SubItems(1).Text)}
            Array.Sort(pair)
            l.Add(Join(pair, "="))
        Next
        l.Sort()
        Return l
    End Function

    ' The entries of the exclusion list.
    Function Excluded(ByVal f As Global.TranscriptiScan.TranscriptiScan) As List(Of String)
        Dim l As New List(Of String)
        For Each i As ListViewItem In f.LstIgnore.Items
            l.Add(i.Text)
        Next
        Return l
    End Function

    ' The built program in a process of its own, in the folder given, started through the command
    ' given (mono, or faketime or unshare then mono). Its HOME is that folder, so that its Mono
    ' registry is its own: it starts from the tests' settings, written there as Mono's registry file
    ' of the key, and no later save of this process's registry writes over what it stores.
    Function StartProgram(ByVal dir As String, ByVal command As String, ByVal args As String) As Process
        Dim settings As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\TranscriptiScan")
        Dim values As New XElement("values")
        For Each name As String In settings.GetValueNames()
            values.Add(New XElement("value", New XAttribute("name", name), New XAttribute("type", "string"), CStr(settings.GetValue(name))))
        Next
        settings.Close()
        Directory.CreateDirectory(Path.GetDirectoryName(StoredFile(dir)))
        values.Save(StoredFile(dir))
        Dim exe As String = Path.Combine(Path.GetDirectoryName(GetType(Ui).Assembly.Location), "TranscriptiScan.exe")
        Dim start As New ProcessStartInfo(command, args & " """ & exe & """") With {.WorkingDirectory = dir, .UseShellExecute = False}
        start.EnvironmentVariables("HOME") = dir
        Return Process.Start(start)
    End Function

    ' Mono's registry file of the program's key, under the HOME given.
    Function StoredFile(ByVal home As String) As String
        Return Path.Combine(home, ".mono/registry/CurrentUser/software/transcriptiscan/values.xml")
    End Function

    ' What the program in the folder given stored.
    Function StoredText(ByVal dir As String) As String
        Return If(File.Exists(StoredFile(dir)), File.ReadAllText(StoredFile(dir)), "")
    End Function

    ' Runs a command and returns what it printed.
    Function Output(ByVal command As String, ByVal args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo(command, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return text
    End Function

    Function Setting(ByVal name As String) As Object
        Return My.Computer.Registry.GetValue(Key, name, Nothing)
    End Function
End Module
