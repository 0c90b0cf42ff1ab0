' Keeps the scanner's user options in the per-user TranscriptiScan registry key, lets the user
' tick or clear whole result lists, and rewrites the exclusions file from the ignore list. Each
' checkbox handler writes its flag at once as "1" or "0", so the key always matches the form. The
' three folder boxes share one rule: at least one must stay ticked, and ticking Windows forces and
' locks the other two. tmrBG reads the Startup flag after launch and either hides the form to the
' tray through tmrHide or restores it and stops itself.
Imports System.Security.Permissions
Imports Microsoft.Win32

Partial Public Class TranscriptiScan
    Inherits System.Windows.Forms.Form

    Private Sub chkStartup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStartup.Click
        Dim key As RegistryKey

        ' Opened writable so the Run value can be deleted below; key is Nothing if the subkey is
        ' missing, which is why the close at the end is guarded.
        key = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)

        ' The Startup flag is stored separately from the Run entry because tmrBG reads this flag,
        ' not the Run value, when deciding whether the launch was an automatic one.
        If chkStartup.CheckState = CheckState.Checked Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Startup", "1")
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", "TranscriptiScan", System.Reflection.Assembly.GetEntryAssembly().Location)
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Startup", "0")
            ' Deleting a Run value that is absent, or calling on a Nothing key, throws; the empty
            ' Catch swallows either, so unticking always succeeds.
            Try
                key.DeleteValue("TranscriptiScan")
            Catch ex As Exception
            End Try
        End If
        If key IsNot Nothing Then key.Close()
    End Sub

    Private Sub chkBP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBP.Click
        If chkBP.CheckState = CheckState.Checked Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "BalloonTips", "1")
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "BalloonTips", "0")
        End If


    End Sub

    Private Sub chkWindows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWindows.Click
        ' Clearing the last ticked folder is undone: Windows is re-ticked, and the block below
        ' then sees it ticked, re-ticks and locks the other two, and writes all three flags as "1"
        ' again.
        If chkWindows.CheckState = CheckState.Unchecked And chkSystem.CheckState = CheckState.Unchecked And chkSystem32.CheckState = CheckState.Unchecked Then
            MsgBox("You must select at least one folder to be scanned.", MsgBoxStyle.Exclamation, "")
            chkWindows.CheckState = CheckState.Checked

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Windows", "1")
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System", "1")
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System32", "1")

        End If
        ' Windows implies both subfolders, so they are ticked and disabled while it is ticked;
        ' unticking Windows only re-enables them and leaves their own flags unchanged.
        If chkWindows.CheckState = CheckState.Checked Then
            chkSystem.CheckState = CheckState.Checked
            chkSystem32.CheckState = CheckState.Checked
            chkSystem32.Enabled = False
            chkSystem.Enabled = False
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Windows", "1")
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System", "1")
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System32", "1")
        Else
            chkSystem32.Enabled = True
            chkSystem.Enabled = True
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Windows", "0")
        End If
    End Sub

    Private Sub chkSystem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSystem32.Click
        ' Same guard as for Windows, but only this box is re-ticked before its flag is written.
        If chkWindows.CheckState = CheckState.Unchecked And chkSystem.CheckState = CheckState.Unchecked And chkSystem32.CheckState = CheckState.Unchecked Then
            MsgBox("You must select at least one folder to be scanned.", MsgBoxStyle.Exclamation, "")
            chkSystem32.CheckState = CheckState.Checked
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System32", "1")
        End If
        If chkSystem32.CheckState = CheckState.Checked Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System32", "1")
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System32", "0")
        End If
    End Sub

    Private Sub chkSystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSystem.Click
        If chkWindows.CheckState = CheckState.Unchecked And chkSystem.CheckState = CheckState.Unchecked And chkSystem32.CheckState = CheckState.Unchecked Then
            MsgBox("You must select at least one folder to be scanned.", MsgBoxStyle.Exclamation, "")
            chkSystem.CheckState = CheckState.Checked
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System", "1")
        End If
        If chkSystem.CheckState = CheckState.Checked Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System", "1")
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System", "0")
        End If

    End Sub

    Private Sub chkALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkALL.Click

        ' The Indeterminate state falls through both branches and changes nothing.
        If chkALL.CheckState = CheckState.Checked Then
            Dim intLoop As Integer

            ' lstCopy is shown in LstFound's place while every item is ticked, then the two are
            ' swapped back; DoEvents lets the form keep handling messages on long lists.
            lstCopy.Visible = True
            LstFound.Visible = False


            For intLoop = 0 To LstFound.Items.Count - 1
                LstFound.Items(intLoop).Checked = True

                Application.DoEvents()
            Next

            LstFound.Visible = True
            lstCopy.Visible = False


        ElseIf chkALL.CheckState = CheckState.Unchecked Then
            Dim intLoop As Integer

            lstCopy.Visible = True
            LstFound.Visible = False

            For intLoop = 0 To LstFound.Items.Count - 1
                LstFound.Items(intLoop).Checked = False
                Application.DoEvents()


            Next

            LstFound.Visible = True
            lstCopy.Visible = False



        End If

    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click


        ' Only the Yes answer does anything; No leaves the list and file untouched.
        Select Case MsgBox("Are you sure that you want to remove the selected items?", MsgBoxStyle.YesNo, "")
            Case MsgBoxResult.Yes
                Dim intLoop As Integer
                Dim strLoop As String


                ' Items.Count = Nothing is a test for zero, so an empty list ends the handler
                ' before the button is disabled.
                If LstIgnore.Items.Count = Nothing Then Exit Sub
                intLoop = 0
                strLoop = "B"

                cmdApply.Enabled = False

                lstCopy2.Visible = True
                LstIgnore.Visible = False

                ' Checked items are kept and unchecked ones removed; after a removal the index is
                ' stepped back so the item that slid into that slot is tested next. Example with
                ' three items where only the first is unchecked: index 0 is removed, index goes to
                ' -1 then 0, the two kept items are tested at 0 and 1, and the loop stops when the
                ' index reaches Count 2.
                While strLoop <> "A"

                    If LstIgnore.Items(intLoop).Checked = False Then
                        LstIgnore.Items(intLoop).Remove()
                        intLoop = intLoop - 1


                    End If
                    intLoop = intLoop + 1
                    If intLoop = LstIgnore.Items.Count Then strLoop = "A"

                    Application.DoEvents()
                End While


                LstIgnore.Visible = True
                lstCopy2.Visible = False

                If LstIgnore.Items.Count = Nothing Then
                    chkAll2.Enabled = False
                End If


                ' The exclusions file is truncated first, then every remaining item's text is
                ' appended with a "?" after it.
                My.Computer.FileSystem.WriteAllText(strFile & "Exclusions", "", False)

                intLoop = 0
                strLoop = "B"
                If LstIgnore.Items.Count <> Nothing Then

                    While strLoop <> "A"
                        My.Computer.FileSystem.WriteAllText(strFile & "Exclusions", LstIgnore.Items(intLoop).Text & "?", True)
                        intLoop = intLoop + 1
                        ' The loop ends one item early and writes the last item inside this
                        ' branch. With one item: item 0 is written, the index becomes 1, 1 >= 0
                        ' stops the loop and 1 < 1 skips the extra write. With three items: items
                        ' 0 and 1 are written in the loop, the index reaches 2 >= 2 and item 2 is
                        ' written here, giving "a?b?c?".
                        If intLoop >= LstIgnore.Items.Count - 1 Then
                            strLoop = "A"
                            If intLoop < LstIgnore.Items.Count Then
                                My.Computer.FileSystem.WriteAllText(strFile & "Exclusions", LstIgnore.Items(intLoop).Text & "?", True)
                            End If

                        End If

                        Application.DoEvents()
                    End While
                End If
                cmdApply.Enabled = False

        End Select

    End Sub

    Private Sub chkAll2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll2.Click
        If chkAll2.CheckState = CheckState.Checked Then
            Dim intLoop As Integer

            lstCopy2.Visible = True
            LstIgnore.Visible = False


            For intLoop = 0 To LstIgnore.Items.Count - 1
                LstIgnore.Items(intLoop).Checked = True

                Application.DoEvents()
            Next

            LstIgnore.Visible = True
            lstCopy2.Visible = False
            ' Ticking or clearing all items in the ignore list enables Apply in either case, even
            ' if the list is empty.
            cmdApply.Enabled = True

        End If
        If chkAll2.CheckState = CheckState.Unchecked Then
            Dim intLoop As Integer

            lstCopy2.Visible = True
            LstIgnore.Visible = False

            For intLoop = 0 To LstIgnore.Items.Count - 1
                LstIgnore.Items(intLoop).Checked = False
                Application.DoEvents()
            Next

            LstIgnore.Visible = True
            lstCopy2.Visible = False
            cmdApply.Enabled = True

        End If

    End Sub

    Private Sub tmrBG_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrBG.Tick

        ' GetValue returns the "" default when the value is absent, so a missing flag counts the
        ' same as "0" and the timer stops.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Startup", "") = "1" Then
            chkStartup.CheckState = CheckState.Checked
            ' Environment.TickCount is milliseconds since the system started, so the form hides to
            ' the tray only within about the first 50 seconds after boot. If chkBG is unticked in
            ' that window, nothing is done and the timer keeps ticking until the 50 seconds pass.
            If Environment.TickCount <= 50000 Then

                If chkBG.CheckState = CheckState.Checked Then
                    ' Hides to the tray only when chkBG is checked. tmrHide then finishes the hidden
                    ' start.
                    Me.Visible = False
                    n1.Visible = True
                    tmrHide.Enabled = True
                End If
            Else
                Me.Opacity = 100
                tmrBG.Enabled = False
            End If

        Else
            Me.Opacity = 100
            tmrBG.Enabled = False
        End If

    End Sub

    Private Sub tmrHide_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrHide.Tick
        ' Runs once: it restores opacity while the form is hidden, then stops itself and tmrBG so
        ' the Startup check is not repeated.
        Me.Visible = False
        Me.Opacity = 100
        tmrBG.Enabled = False
        tmrHide.Enabled = False


    End Sub
End Class
