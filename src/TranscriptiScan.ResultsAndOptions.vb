' Handles the results and options of the form. Checked LstFound rows are either deleted from disk
' or moved into LstIgnore, and each row carries two paths: its Text and its SubItems(1). After
' every change, the LstIgnore entries are rewritten in full to the file strFile & "Exclusions" as
' a "?"-separated list. The scan-size and scan-scope radio buttons store "1"/"0" flags under
' HKEY_CURRENT_USER\Software\TranscriptiScan, and the custom folder is stored there as well. Long
' loops call Application.DoEvents, and the exclusion dedup checks the shared strCancel flag
' between steps.
Partial Public Class TranscriptiScan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes both paths of each checked LstFound row and then removes the row. Any delete error
    ''' is swallowed, so a missing or locked file neither stops the walk nor keeps its row.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If LstFound.Items.Count <> 0 Then
            Select Case MsgBox("Warning! You are about to permanently delete the selected files. Are you sure that you want to proceed?", MsgBoxStyle.YesNo, "")
                Case MsgBoxResult.Yes
                    Dim n As Integer = 0
                    Dim strZ As String = "B"
                    lblStatus.Text = "Deleting files..."
                    ' strZ is only a stop flag: "B" keeps the walk going and "A" ends it after the
                    ' current pass.
                    While Not strZ = "A"
                        If LstFound.Items(n).Checked = True Then
                            Try
                                My.Computer.FileSystem.DeleteFile(LstFound.Items(n).Text)
                            Catch ex As Exception

                            End Try
                            Try
                                My.Computer.FileSystem.DeleteFile(LstFound.Items(n).SubItems(1).Text)
                            Catch ex As Exception

                            End Try
                            LstFound.Items(n).Remove()
                            ' Removing a row shifts later rows down, so n steps back to revisit
                            ' the slot. Example: with rows [A checked, B], A is removed, n goes to
                            ' -1 here and back to 0 at the bottom, and B is then visited at index
                            ' 0.
                            n = n - 1
                        End If
                        ' Once n reaches the final index the walk stops. The row that is then last
                        ' gets the same delete-and-remove treatment if it is checked, and the
                        ' Count guard covers a list emptied by the removals.
                        If n >= LstFound.Items.Count - 1 Then
                            n = 0
                            strZ = "A"
                            If LstFound.Items.Count <> 0 AndAlso LstFound.Items(LstFound.Items.Count - 1).Checked = True Then
                                Try
                                    My.Computer.FileSystem.DeleteFile(LstFound.Items(LstFound.Items.Count - 1).Text)
                                Catch ex As Exception

                                End Try
                                Try
                                    My.Computer.FileSystem.DeleteFile(LstFound.Items(LstFound.Items.Count - 1).SubItems(1).Text)
                                Catch ex As Exception

                                End Try
                                LstFound.Items(LstFound.Items.Count - 1).Remove()
                            End If
                        End If
                        n = n + 1
                        ' Yielding per row lets the form repaint, so the lblStatus text appears
                        ' while files are still being deleted.
                        Application.DoEvents()
                    End While
                    lblStatus.Text = "Files deleted..."
                Case MsgBoxResult.No
                    Exit Sub
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Moves checked LstFound rows into LstIgnore, dedups LstIgnore, and only then truncates and
    ''' rewrites the Exclusions file from the deduped list.
    ''' </summary>
    Private Sub cmdIgnore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIgnore.Click
        If LstFound.Items.Count <> 0 Then
            Select Case MsgBox("Are you sure that you want to add the selected items to the exclusion list?", MsgBoxStyle.YesNo, "")
                Case MsgBoxResult.Yes
                    Dim n As Integer = 0
                    Dim strZ As String = "B"
                    While Not strZ = "A"
                        If LstFound.Items(n).Checked = True Then
                            ' Each moved row adds two LstIgnore entries, its Text and its
                            ' SubItems(1); only the second one added is marked checked.
                            LstIgnore.Items.Add(LstFound.Items(n).Text)
                            LstIgnore.Items.Add(LstFound.Items(n).SubItems(1).Text)
                            LstIgnore.Items(LstIgnore.Items.Count - 1).Checked = True
                            LstFound.Items(n).Remove()
                            n = n - 1
                        End If
                        ' Same end-of-list handling as the delete walk: the last row is moved if
                        ' checked, and strZ becomes "A" either way.
                        If n >= LstFound.Items.Count - 1 Then
                            If LstFound.Items.Count > 0 AndAlso LstFound.Items(LstFound.Items.Count - 1).Checked = True Then
                                LstIgnore.Items.Add(LstFound.Items(LstFound.Items.Count - 1).Text)
                                LstIgnore.Items.Add(LstFound.Items(LstFound.Items.Count - 1).SubItems(1).Text)
                                LstIgnore.Items(LstIgnore.Items.Count - 1).Checked = True
                                LstFound.Items(LstFound.Items.Count - 1).Remove()
                                n = 0
                            End If
                            strZ = "A"
                        End If
                        n = n + 1
                        Application.DoEvents()
                    End While
                    ' For each outer index Y, the inner scan over Z removes every other entry
                    ' whose text matches entry Y ignoring case. Example: with ["C:\a", "c:\A",
                    ' "x"], Y=0 removes index 1, leaving ["C:\a", "x"].
                    Dim strT As String = "B"
                    Dim Y As Integer = 0
                    Dim Z As Integer = 0
                    Dim strY As String
                    Dim strZ2 As String
                    Dim strYR As String
                    If LstIgnore.Items.Count <> 0 Then
                        While Not strT = "A"
                            strY = LstIgnore.Items(Y).Text
                            strZ2 = "B"
                            While Not strZ2 = "A"
                                strYR = LstIgnore.Items(Z).Text
                                ' Both statements after the inner Then depend on the match, so Z
                                ' steps back only after a removal; the following Z + 1 then lands
                                ' on the entry that slid into the freed slot.
                                If Not Y = Z Then If LCase(strYR) = LCase(strY) Then LstIgnore.Items(Z).Remove() : Z = Z - 1
                                Z = Z + 1
                                ' Both statements after Then are conditional: at the end of the
                                ' list, Z is reset for the next outer pass and the inner scan
                                ' stops.
                                If Z >= LstIgnore.Items.Count Then Z = 0 : strZ2 = "A"
                                Application.DoEvents()
                                ' strCancel is compared as a number through implicit conversion.
                                ' Leaving here skips the rewrite, so the Exclusions file keeps its
                                ' earlier entries.
                                If strCancel = 1 Then Exit Sub
                                Application.DoEvents()
                            End While
                            Y = Y + 1
                            ' The outer pass ends after the last entry; Y is set back to 0 with
                            ' the stop flag.
                            If Y >= LstIgnore.Items.Count Then Y = 0 : strT = "A"
                            Application.DoEvents()
                            If strCancel = 1 Then Exit Sub
                        End While
                        ' The Exclusions file is truncated just before the list is rewritten.
                        My.Computer.FileSystem.WriteAllText(strFile & "Exclusions", "", False)
                        ' Each entry is appended followed by "?", so two entries produce text such
                        ' as "C:\a?C:\b\*?".
                        For n = 0 To LstIgnore.Items.Count - 1
                            My.Computer.FileSystem.WriteAllText(strFile & "Exclusions", LstIgnore.Items(n).Text & "?", True)
                            Application.DoEvents()
                        Next
                        ' Runs only when LstIgnore had entries, after the file has been rewritten.
                        chkAll2.Enabled = True : chkAll2.Checked = True
                        If LstIgnore.Items.Count <> 0 Then LstIgnore.Items(0).Checked = True
                    End If
                Case MsgBoxResult.No
                    Exit Sub
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Adds the chosen folder as an exclusion with "\*" appended, checked, then truncates and
    ''' rewrites the whole Exclusions file.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim n As Integer = 0
        Dim strZ As String = "B"
        fbd2.ShowDialog()
        ' Only a path whose text before the first ":\" is exactly "C" passes; anything else shows
        ' the message and adds nothing.
        If Not Split(fbd2.SelectedPath, ":\")(0) = "C" Then
            MsgBox("Please select a folder on your hard drive.", MsgBoxStyle.Critical, "")
        Else
            LstIgnore.Items.Add(fbd2.SelectedPath & "\*") : LstIgnore.Items(LstIgnore.Items.Count - 1).Checked = True
            My.Computer.FileSystem.WriteAllText(strFile & "Exclusions", "", False)
            ' The write loop emits entries in order. With 3 entries, the body writes indices 0 and
            ' 1, and then n=2 reaches Count-1, so the extra write adds entry 2. With 1 entry, the
            ' body writes it and the Count <> 1 guard prevents a second write.
            While Not strZ = "A"
                My.Computer.FileSystem.WriteAllText(strFile & "Exclusions", LstIgnore.Items(n).Text & "?", True)
                n = n + 1
                If n >= LstIgnore.Items.Count - 1 Then
                    strZ = "A"
                    If LstIgnore.Items.Count <> 1 Then My.Computer.FileSystem.WriteAllText(strFile & "Exclusions", LstIgnore.Items(n).Text & "?", True)
                End If
                Application.DoEvents()
            End While
        End If
        ' Both assignments after Then depend on LstIgnore being nonempty.
        If LstIgnore.Items.Count <> 0 Then cmdApply.Enabled = True : chkAll2.Enabled = True
    End Sub
    ''' <summary>
    ''' Works like cmdAdd_Click but stores the chosen file path itself, without the "\*" suffix,
    ''' using the same drive check and rewrite loop.
    ''' </summary>
    Private Sub cmdAdd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd2.Click
        Dim n As Integer = 0
        Dim strZ As String = "B"
        ofd1.ShowDialog()
        If Not Split(ofd1.FileName, ":\")(0) = "C" Then
            MsgBox("Please select a file on your hard drive.", MsgBoxStyle.Critical, "")
        Else
            LstIgnore.Items.Add(ofd1.FileName) : LstIgnore.Items(LstIgnore.Items.Count - 1).Checked = True
            My.Computer.FileSystem.WriteAllText(strFile & "Exclusions", "", False)
            While Not strZ = "A"
                My.Computer.FileSystem.WriteAllText(strFile & "Exclusions", LstIgnore.Items(n).Text & "?", True)
                n = n + 1
                If n >= LstIgnore.Items.Count - 1 Then
                    strZ = "A"
                    If LstIgnore.Items.Count <> 1 Then My.Computer.FileSystem.WriteAllText(strFile & "Exclusions", LstIgnore.Items(n).Text & "?", True)
                End If
                Application.DoEvents()
            End While
        End If
        If LstIgnore.Items.Count <> 0 Then cmdApply.Enabled = True : chkAll2.Enabled = True
    End Sub
    ''' <summary>
    ''' Each size option writes one "1" and two "0" strings, so after any of the three handlers
    ''' runs, exactly one of "1000", "10,000" and "All" holds "1".
    ''' </summary>
    Private Sub optM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optM.Click
        If optM.Checked = True Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "1000", "1") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "10,000", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "All", "0")
    End Sub
    Private Sub optH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optH.Click
        If optH.Checked = True Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "1000", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "10,000", "1") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "All", "0")
    End Sub
    Private Sub optC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optC.Click
        If optC.Checked = True Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "1000", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "10,000", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "All", "1")
    End Sub
    ''' <summary>
    ''' Each scope option sets one of SystemFolders, LocalDisk, IntelliScan and Custom to "1" and
    ''' the other three to "0"; the full scan sets LocalDisk.
    ''' </summary>
    Private Sub optFull_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFull.Click
        If optFull.Checked = True Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "SystemFolders", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "LocalDisk", "1") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "IntelliScan", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Custom", "0")
    End Sub
    Private Sub optQuick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optQuick.Click
        If optQuick.Checked = True Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "SystemFolders", "1") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "LocalDisk", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "IntelliScan", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Custom", "0")
    End Sub
    Private Sub optIntelli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optIntelli.Click
        If optIntelli.Checked = True Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "SystemFolders", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "LocalDisk", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "IntelliScan", "1") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Custom", "0")
    End Sub
    ''' <summary>
    ''' cmdBrowse follows the Custom option's checked state, while the registry flags are written
    ''' only when Custom is checked.
    ''' </summary>
    Private Sub optCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCustom.Click
        If optCustom.Checked = True Then
            cmdBrowse.Enabled = True
        Else
            cmdBrowse.Enabled = False
        End If
        If optCustom.Checked = True Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "SystemFolders", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "LocalDisk", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "IntelliScan", "0") : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Custom", "1")
    End Sub
    ''' <summary>
    ''' Stores the picked folder in CustomFolder at once. Each of the three checks below then
    ''' replaces both txtDir and the stored value with "C:\".
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        fbd1.ShowDialog()
        txtDir.Text = fbd1.SelectedPath
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "CustomFolder", txtDir.Text)
        ' And does not short-circuit, so DoFilesExists and DoFoldersExists both run; the fallback
        ' applies only when both return False.
        If DoFilesExists(fbd1.SelectedPath) = False And DoFoldersExists(fbd1.SelectedPath) = False Then txtDir.Text = "C:\" : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "CustomFolder", txtDir.Text)
        ' Same drive rule as the exclusion buttons: text before the first ":\" must be exactly
        ' "C".
        If Not Split(txtDir.Text, ":\")(0) = "C" Then MsgBox("Please select a folder on your hard drive.", MsgBoxStyle.Critical, "") : txtDir.Text = "C:\" : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "CustomFolder", txtDir.Text)
        If txtDir.Text = "" Then txtDir.Text = "C:\" : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "CustomFolder", txtDir.Text)
    End Sub
    Private Sub LstIgnore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstIgnore.Click
        If LstIgnore.Items.Count <> 0 Then cmdApply.Enabled = True
    End Sub
    ''' <summary>
    ''' Counts ticks in strMII while strReminder is nonzero. Every 60th tick resets the count and,
    ''' when chkBP is checked, shows a balloon on n1 with the strReminder count.
    ''' </summary>
    Private Sub tmrReminder_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrReminder.Tick
        ' Returning before the increment leaves strMII unchanged while strReminder is 0.
        If strReminder = 0 Then Exit Sub
        strMII = strMII + 1
        ' The inner If runs only on the tick that reaches 60, after the reset to 0, and every
        ' statement after its Then depends on chkBP. The next reminder therefore comes 60 ticks
        ' later.
        If strMII = 60 Then strMII = 0 : If chkBP.CheckState = CheckState.Checked Then n1.BalloonTipText = "Reminder: Found " & strReminder & " matching combinations." & ControlChars.NewLine & "Please select an action." : n1.BalloonTipTitle = "TranscriptiScan" : n1.ShowBalloonTip(10)
    End Sub
End Class
