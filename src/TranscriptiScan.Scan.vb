Partial Public Class TranscriptiScan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the scan button in two stages within this one method. First it fills LstFiles with
    ''' one row per file: the full path as the row text and the size in bytes as sub-item 1. The
    ''' rows come either from walking the folders picked by optFull, optQuick or optCustom or, with
    ''' optIntelli, from the modules loaded by running processes. Then it compares every ordered
    ''' pair of rows by a key built from their leading bytes, adds each match to LstFound, drops
    ''' reversed pairs and marks rows named in LstProcess. Application.DoEvents runs throughout, and
    ''' each stage checks the field strCancel to stop early.
    ''' </summary>
    Private Sub cmdScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScan.Click
        ' strDestination, lngNumber and strOwner1 drive every ignore test below. lngNumber indexes
        ' LstIgnore, strOwner1 = "A" ends the loop over it, and strDestination = "A" marks the
        ' current path as ignored. The root test of the tree walk resets them only when LstIgnore
        ' has entries. Every other test resets all three before checking the list, so no result
        ' carries from one path to the next. lngNumber is reused later as the byte counter for
        ' strKeyA, after being set to 0 again.
        Dim strDestination As String
        Dim lngNumber As Int32
        Dim strOwner1 As String

        ' Background mode hides the form and shows the tray icon. Balloons appear only when
        ' chkBP is checked.
        If chkBG.CheckState = CheckState.Checked Then
            n1.Visible = True
            Me.Visible = False
            If chkBP.CheckState = CheckState.Checked Then
                n1.BalloonTipText = "Running in background."
                n1.BalloonTipTitle = "TranscriptiScan"
                ' ShowBalloonTip takes its timeout in milliseconds. The same text, title and show
                ' sequence recurs at each balloon in this handler, and each balloon is shown only
                ' when chkBP is checked. Turning chkBP off therefore silences every balloon, while
                ' the tray tooltip n1.Text still updates.
                n1.ShowBalloonTip(10)
            End If
        End If
        ' Both result lists are emptied first, so rows from an earlier scan never mix with this
        ' one. While the file list is built, LstDupe is the only list on screen. LstFiles is shown
        ' once comparison starts, and LstFound only after Stage C and the LstProcess marking have
        ' finished.
        LstFound.Items.Clear()
        LstFiles.Items.Clear()
        LstFound.Visible = False
        LstFiles.Visible = False
        LstDupe.Visible = True
        ' Only cmdCancel is usable while scanning. cmdScan stays hidden until one of the two
        ' ending branches shows it again, so this handler cannot be started a second time from its
        ' own button while a run is in progress, even though DoEvents lets other clicks through.
        cmdCancel.Visible = True
        cmdScan.Visible = False
        cmdIgnore.Visible = False
        cmdDelete.Visible = False
        ' The scan options are locked for the whole run. The walk reads optQuick and optIntelli
        ' again after its first steps, and the comparison stage reads optM, optH and optC for
        ' every pair. A change during the run would switch the branch taken or the key length
        ' partway through.
        optC.Enabled = False
        optFull.Enabled = False
        optH.Enabled = False
        optM.Enabled = False
        optQuick.Enabled = False
        optCustom.Enabled = False
        optIntelli.Enabled = False
        ' The quick-scan boxes are disabled along with the options. At the end they are enabled
        ' again in a pattern that depends on chkWindows.
        chkSystem32.Enabled = False
        chkSystem.Enabled = False
        chkWindows.Enabled = False

        ' chkALL is hidden for the run. Only the branch that ran the comparison shows it again;
        ' the no-files branch leaves it hidden.
        chkALL.Visible = False

        ' On both ending paths, cmdBrowse is enabled again only when optCustom is checked.
        cmdBrowse.Enabled = False
        ' n1.Text is the tray icon's tooltip. During the folder walk it is rewritten after every
        ' listed file with the running count and size. The optIntelli branch sets it once, with
        ' the process count.
        n1.Text = "Building file list..."
        If chkBP.CheckState = CheckState.Checked Then
            n1.BalloonTipText = "Building file list..."
            n1.BalloonTipTitle = "TranscriptiScan"
            n1.ShowBalloonTip(10)
        End If
        ' lblStatus names the current stage. It moves from building the file list to retrieving
        ' and de-duplicating modules (optIntelli only), then Stage B comparison and Stage C
        ' parsing, and finally the match count or "No files found."
        lblStatus.Text = "Building file list..."
        LstFiles.Items.Clear()
        ' Clears a cancel left over from an earlier run, including the 1 set by the no-files
        ' path at the end.
        strCancel = 0
        ' strText is scratch text. It holds the formatted megabyte total during listing and,
        ' later, each byte's three-digit form in the key loops.
        Dim strText As String
        Dim myDir As Object
        ' myDir2 receives the FileInfo of each listed file. Its Length supplies both the size
        ' sub-item and the amount added to strBytes.
        Dim myDir2 As IO.FileInfo
        Dim strFolder As String
        Dim strFindme3 As String
        ' strCount is a String, so assigning 0 stores "0". It is reused for the formatted file
        ' count, for the pair total during comparison and finally for the match count shown in the
        ' tray and status.
        Dim strCount As String = 0
        ' strS, strM and strH are fields reset to 0 just before tmrDuration is enabled. This
        ' handler does not read them again.
        strS = 0
        strM = 0
        strH = 0
        strFindme3 = 0
        ' strBytes is a field holding the running byte total of the listed files. Every listing
        ' step adds to it through Int(strBytes), so it must start at 0 here, or sizes from the
        ' previous scan would be counted again.
        strBytes = 0
        Dim strKB As String
        Dim strMB As String
        Dim strGB As String
        Dim strLeg As String = "B"
        ' strRestart10 is the folder handled by the current pass of a deep descent: its files, and
        ' the files and subfolders of its subfolders.
        Dim strRestart10 As String
        ' stkRestart10 holds folders still to be descended into below level 2. One stack object
        ' serves every descent in both the tree walk and the System32 pass. A folder is pushed
        ' only when DoFoldersExists returned True for it.
        Dim stkRestart10 As New Collections.Generic.Stack(Of String)
        ' tmrDuration runs from here until one of the two ending branches turns it off. An Exit
        ' Sub on cancel returns without turning it off in this handler.
        tmrDuration.Enabled = True

        ' Paused for the length of the scan. Both completion paths at the end turn it back on,
        ' but only when chkSchedule is checked.
        tmrSchedule.Enabled = False
        If chkBG.CheckState = CheckState.Checked Then
            n1.Visible = True
            Me.Visible = False
        End If
        ' strFolder is set only by the option that matches, and optIntelli does not use it.
        ' With none of them it stays Nothing, DirectoryExists returns False, and no folder is
        ' walked.
        If optFull.Checked = True Then
            ' A full scan starts at the root of drive C. Below level 2 the walk continues through
            ' the stack-driven descent.
            strFolder = "C:\"
        End If
        If optQuick.Checked = True Then
            If chkWindows.CheckState = CheckState.Checked Then
                strFolder = "C:\Windows"
                ' chkWindows takes precedence over chkSystem. Jumping to quick skips only the
                ' custom-folder assignment.
                GoTo quick
            ElseIf chkSystem.CheckState = CheckState.Checked Then
                ' With chkSystem checked, the walk starts at C:\Windows\System. After the walk,
                ' the System32 pass still runs when chkSystem32 is checked, because that test
                ' comes after the walk.
                strFolder = "C:\Windows\System"
            Else
                ' When neither Windows nor System is checked, the code jumps straight to the
                ' System32-only pass and skips the tree walk.
                GoTo quick2
            End If
        End If
        ' optCustom uses the text of txtDir as given. A path that does not exist fails the
        ' DirectoryExists test below, and no folder is walked.
        If optCustom.Checked = True Then
            strFolder = txtDir.Text
        End If

' This is the target of the jump taken when chkWindows is checked. strFolder already holds
' C:\Windows when control arrives here.
quick:

        ' With optIntelli checked, the module files loaded by running processes are listed
        ' instead of walking folders.
        If optIntelli.Checked = False Then
            ' Only the root needs this check. Every deeper folder comes from GetDirectories, so it
            ' existed when it was listed.
            If My.Computer.FileSystem.DirectoryExists(strFolder) = True Then
                ' When LstIgnore is empty, strDestination is never assigned. The test below
                ' then compares Nothing with "A". VB treats Nothing as an empty string there,
                ' so the folder is scanned.
                If LstIgnore.Items.Count <> 0 Then
                    lngNumber = 0
                    strOwner1 = "B"
                    strDestination = "B"
                    ' After the last entry, lngNumber wraps to 0 and strOwner1 becomes "A", so
                    ' each entry is visited exactly once per path.
                    Do While strOwner1 <> "A"
                        ' An entry containing "*" matches by substring. Only the text before
                        ' its first "\*" is kept, and the path is ignored when it contains
                        ' that text anywhere, ignoring case. "C:\Temp\*" therefore ignores
                        ' "c:\temp\a.txt" and also "c:\temp2\b.txt". Any other entry must
                        ' equal the whole path, ignoring case. Every entry is tested, with no
                        ' early exit, and strDestination = "A" means the path is ignored.
                        If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                            If InStr(LCase(strFolder), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                            Else
                                strDestination = "A"
                            End If

                        Else
                            ' An entry without "*" ignores the root only when it equals the whole
                            ' path in any letter case. For example, "c:\windows" matches
                            ' "C:\Windows", but "C:\Windows\" with a trailing backslash does not.
                            If LCase(strFolder) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                strDestination = "A"
                            End If
                        End If
                        lngNumber = lngNumber + 1
                        If lngNumber >= LstIgnore.Items.Count Then
                            lngNumber = 0
                            strOwner1 = "A"
                        End If
                        ' DoEvents runs once per ignore entry as well as once per file. The window
                        ' therefore keeps handling messages even while a long ignore list is
                        ' checked against every path.
                        Application.DoEvents()
                    Loop
                End If

                ' An ignored root stops the whole walk, and nothing under it is listed.
                If strDestination <> "A" Then
                    myDir = My.Computer.FileSystem.GetDirectories(strFolder)
                    ' IsFolderInUse gates only the root's own files. The subfolder walk below
                    ' runs either way.
                    If IsFolderInUse(strFolder) = False Then
                        If DoFilesExists(strFolder) = True Then
                            ' Called with only a path, GetFiles and GetDirectories return the
                            ' folder's direct entries as full paths. Each level of the tree
                            ' therefore needs its own loop, and myFile is the full path that the
                            ' ignore test and LstFiles receive.
                            For Each myFile In My.Computer.FileSystem.GetFiles _
                                   (strFolder)
                                ' The per-file test starts fresh for each file. The test only ever
                                ' sets strDestination to "A", so without this reset one ignored
                                ' file would cause every later file in the folder to be skipped as
                                ' well.
                                lngNumber = 0
                                strOwner1 = "B"
                                strDestination = "B"
                                If LstIgnore.Items.Count <> 0 Then
                                    Do While strOwner1 <> "A"

                                        ' Same ignore test as for the root, applied to each
                                        ' file path.
                                        If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                            If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                            Else
                                                strDestination = "A"
                                            End If

                                        Else
                                            If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                strDestination = "A"
                                            End If
                                        End If
                                        lngNumber = lngNumber + 1
                                        If lngNumber >= LstIgnore.Items.Count Then
                                            lngNumber = 0
                                            strOwner1 = "A"
                                        End If
                                        Application.DoEvents()
                                    Loop
                                End If


                                ' A file is listed only when it passed the ignore test and
                                ' IsFileInUse returned False. A file that fails either test is
                                ' skipped and adds nothing to the count or the size total.
                                If strDestination <> "A" Then
                                    If IsFileInUse(myFile) = False Then
                                        ' The row text is the full path, and sub-item 1 is the
                                        ' size text added just below. The comparison stage copies
                                        ' SubItems(1) when it re-inserts a row, so the size must
                                        ' stay the first sub-item.
                                        LstFiles.Items.Add(myFile)
                                        ' Format with "#" groups thousands using the culture's
                                        ' separator. The count is at least 1 here, so the
                                        ' result is never empty.
                                        strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                        lblFiles.Text = "Total Files: " & strCount
                                        myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                        ' The size text is the raw byte count followed by " B",
                                        ' for example "2048 B". It is display text only; the
                                        ' comparison stage reads sizes from the files again.
                                        LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                        myDir2.Length & " B")
                                        ' Keeps a running total shown in whole megabytes.
                                        ' strKB is bytes / 1024, strMB is whole KB / 1024, and
                                        ' strGB is strMB cut at the ".", so strGB holds
                                        ' megabytes. For 5,500,000 bytes: 5371.09..., then
                                        ' 5371 / 1024 = 5.245..., shown as "5 MB (0 GB)". The
                                        ' cut at "." takes the integer part only where the
                                        ' current culture prints "." as the decimal separator.
                                        strBytes = Int(strBytes) + myDir2.Length
                                        strKB = Int(strBytes) / 1024
                                        strMB = Int(strKB) / 1024
                                        strGB = Split(strMB, ".")(0)
                                        strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                        ' Format with only "#" placeholders returns an empty
                                        ' string for 0, which happens while the total is under
                                        ' 1 MB.
                                        If strText = "" Then strText = 0
                                        ' The GB figure divides whole megabytes by 1024 and keeps
                                        ' the text before any ".". For 2,500 MB the quotient is
                                        ' 2.44..., shown as "2 GB". For exactly 3,072 MB the
                                        ' quotient 3 has no "." and shows as "3 GB".
                                        lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                        ' Splitting at ":" keeps the text after "Total Size".
                                        ' On .NET Framework, NotifyIcon limits Text to 63
                                        ' characters, so any wording added here must stay
                                        ' within that.
                                        n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                        ' strCancel is read only between files. The DoEvents
                                        ' calls let other event handlers run between files,
                                        ' and that is how strCancel can change while this loop
                                        ' runs.
                                        If strCancel = 1 Then
                                            ' Returning here skips everything below, including the
                                            ' comparison and the restoring of controls and timers
                                            ' at the end. LstFiles keeps the rows listed so far.
                                            Exit Sub
                                        End If
                                    End If
                                End If
                                ' This DoEvents runs for every file, listed or not, so a cancel
                                ' click is handled even during a run of ignored or in-use files.
                                ' strCancel itself is read only after the next file is listed.
                                Application.DoEvents()

                            Next
                        End If

                    End If
                    ' Level 1: each direct subfolder of the root is tested against the ignore
                    ' list, and its files are listed.
                    If DoFoldersExists(strFolder) = True Then
                        For Each myFolder In My.Computer.FileSystem.GetDirectories _
                               (strFolder)
                            ' Each level-1 folder is tested on its own full path, for example
                            ' "C:\Windows\Temp" when the root is "C:\Windows". The reset keeps the
                            ' root's result from deciding this folder.
                            lngNumber = 0
                            strOwner1 = "B"
                            strDestination = "B"
                            If LstIgnore.Items.Count <> 0 Then
                                Do While strOwner1 <> "A"

                                    ' Same ignore test, applied to each level-1 folder path.
                                    If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                        If InStr(LCase(myFolder), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                        Else
                                            strDestination = "A"
                                        End If

                                    Else
                                        If LCase(myFolder) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                            strDestination = "A"
                                        End If
                                    End If
                                    lngNumber = lngNumber + 1
                                    If lngNumber >= LstIgnore.Items.Count Then
                                        lngNumber = 0
                                        strOwner1 = "A"
                                    End If
                                    Application.DoEvents()
                                Loop

                            End If


                            ' Files of a level-1 folder are listed only when the folder passed
                            ' the ignore test and IsFolderInUse returned False.
                            If strDestination <> "A" Then
                                If IsFolderInUse(myFolder) = False Then
                                    ' DoFilesExists is asked before GetFiles, here and at every
                                    ' level. The file loop runs only when it returns True.
                                    If DoFilesExists(myFolder) = True Then
                                        For Each myFile In My.Computer.FileSystem.GetFiles _
                                               (myFolder)
                                            lngNumber = 0
                                            strOwner1 = "B"
                                            strDestination = "B"
                                            If LstIgnore.Items.Count <> 0 Then
                                                Do While strOwner1 <> "A"

                                                    If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                        If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                        Else
                                                            strDestination = "A"
                                                        End If

                                                    Else
                                                        If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                            strDestination = "A"
                                                        End If
                                                    End If
                                                    lngNumber = lngNumber + 1
                                                    If lngNumber >= LstIgnore.Items.Count Then
                                                        lngNumber = 0
                                                        strOwner1 = "A"
                                                    End If
                                                    Application.DoEvents()
                                                Loop
                                            End If
                                            ' AndAlso calls IsFileInUse only for files that passed
                                            ' the ignore test. This is the same order the nested
                                            ' Ifs give at the other levels.
                                            If strDestination <> "A" AndAlso IsFileInUse(myFile) = False Then
                                                LstFiles.Items.Add(myFile)
                                                strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                lblFiles.Text = "Total Files: " & strCount
                                                myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                                LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                                myDir2.Length & " B")
                                                ' This is the same running-total arithmetic as for
                                                ' the root files. Every listing step repeats it in
                                                ' full, so a change to the size display has to be
                                                ' made at each copy in this handler.
                                                strBytes = Int(strBytes) + myDir2.Length
                                                strKB = Int(strBytes) / 1024
                                                strMB = Int(strKB) / 1024
                                                strGB = Split(strMB, ".")(0)
                                                strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                If strText = "" Then strText = 0
                                                lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                                n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                                If strCancel = 1 Then
                                                    Exit Sub
                                                End If
                                            End If
                                            Application.DoEvents()

                                        Next
                                    End If
                                End If
                            End If


                            ' This sits outside the ignore test above. Subfolders of a folder
                            ' matched by an exact entry are still walked, each tested on its
                            ' own path. An entry ending in "\*" covers them too, because it
                            ' matches by substring.
                            If DoFoldersExists(myFolder) = True Then

                                ' Level 2: each subfolder of a level-1 folder.
                                For Each myFol In My.Computer.FileSystem.GetDirectories(myFolder)

                                    lngNumber = 0
                                    strOwner1 = "B"
                                    strDestination = "B"
                                    ' Level-2 folders get the same full-path test, for example
                                    ' "C:\Windows\System32\drivers" for a level-2 folder under the
                                    ' root "C:\Windows".
                                    If LstIgnore.Items.Count <> 0 Then
                                        Do While strOwner1 <> "A"

                                            If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                If InStr(LCase(myFol), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                Else
                                                    strDestination = "A"
                                                End If

                                            Else
                                                If LCase(myFol) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                    strDestination = "A"
                                                End If
                                            End If
                                            lngNumber = lngNumber + 1
                                            If lngNumber >= LstIgnore.Items.Count Then
                                                lngNumber = 0
                                                strOwner1 = "A"
                                            End If
                                            Application.DoEvents()
                                        Loop

                                    End If


                                    If strDestination <> "A" Then
                                        ' Level-2 files are gated by the folder's own ignore
                                        ' result and by IsFolderInUse, the same two tests used at
                                        ' level 1.
                                        If IsFolderInUse(myFol) = False Then
                                            If DoFilesExists(myFol) = True Then
                                                For Each myFile In My.Computer.FileSystem.GetFiles _
                                                       (myFol)
                                                    lngNumber = 0
                                                    strOwner1 = "B"
                                                    strDestination = "B"
                                                    If LstIgnore.Items.Count <> 0 Then
                                                        Do While strOwner1 <> "A"

                                                            If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                                If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                                Else
                                                                    strDestination = "A"
                                                                End If

                                                            Else
                                                                If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                                    strDestination = "A"
                                                                End If
                                                            End If
                                                            lngNumber = lngNumber + 1
                                                            If lngNumber >= LstIgnore.Items.Count Then
                                                                lngNumber = 0
                                                                strOwner1 = "A"
                                                            End If
                                                            Application.DoEvents()
                                                        Loop
                                                    End If


                                                    If strDestination <> "A" Then
                                                        If IsFileInUse(myFile) = False Then
                                                            LstFiles.Items.Add(myFile)
                                                            strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                            lblFiles.Text = "Total Files: " & strCount
                                                            myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                                            LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                                            myDir2.Length & " B")
                                                            strBytes = Int(strBytes) + myDir2.Length
                                                            strKB = Int(strBytes) / 1024
                                                            strMB = Int(strKB) / 1024
                                                            strGB = Split(strMB, ".")(0)
                                                            strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                            If strText = "" Then strText = 0
                                                            lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                                            n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                                            If strCancel = 1 Then
                                                                Exit Sub
                                                            End If
                                                        End If
                                                    End If
                                                    Application.DoEvents()

                                                Next
                                            End If
                                        End If
                                    End If

                                    'next folder
                                    strRestart10 = myFol
                                    ' Walks further down from myFol. Each pass lists the files
                                    ' of strRestart10 and then those of each of its
                                    ' subfolders, and keeps each subfolder that has subfolders
                                    ' of its own on stkRestart10. The next pass continues from
                                    ' the last one kept. The loop ends when none is left.
                                    Do While DoFoldersExists(strRestart10) = True
                                        ' The descent starts at the level-2 folder whatever its
                                        ' ignore result or IsFolderInUse gave above; those two
                                        ' tests limit only the files listed there. Files of
                                        ' strRestart10 pass only the per-file tests here. No
                                        ' folder ignore test or IsFolderInUse check is applied to
                                        ' strRestart10 itself.
                                        If DoFilesExists(strRestart10) = True Then
                                            For Each myFile In My.Computer.FileSystem.GetFiles _
                                                   (strRestart10)
                                                lngNumber = 0
                                                strOwner1 = "B"
                                                strDestination = "B"
                                                If LstIgnore.Items.Count <> 0 Then
                                                    Do While strOwner1 <> "A"

                                                        If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                            If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                            Else
                                                                strDestination = "A"
                                                            End If

                                                        Else
                                                            If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                                strDestination = "A"
                                                            End If
                                                        End If
                                                        lngNumber = lngNumber + 1
                                                        If lngNumber >= LstIgnore.Items.Count Then
                                                            lngNumber = 0
                                                            strOwner1 = "A"
                                                        End If
                                                        Application.DoEvents()
                                                    Loop
                                                End If


                                                If strDestination <> "A" Then
                                                    If IsFileInUse(myFile) = False Then
                                                        LstFiles.Items.Add(myFile)
                                                        strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                        lblFiles.Text = "Total Files: " & strCount
                                                        myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                                        LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                                        myDir2.Length & " B")
                                                        strBytes = Int(strBytes) + myDir2.Length
                                                        strKB = Int(strBytes) / 1024
                                                        strMB = Int(strKB) / 1024
                                                        strGB = Split(strMB, ".")(0)
                                                        strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                        If strText = "" Then strText = 0
                                                        lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                                        n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                                        If strCancel = 1 Then
                                                            Exit Sub
                                                        End If
                                                    End If
                                                End If
                                                Application.DoEvents()

                                            Next
                                        End If
                                        ' IsFolderInUse on strRestart10 gates only the step into
                                        ' its subfolders, because its own files were listed above.
                                        ' When it returns True, nothing is pushed from here and
                                        ' the next stacked folder is taken.
                                        If IsFolderInUse(strRestart10) = False Then
                                            If DoFoldersExists(strRestart10) = True Then
                                                ' Each subfolder myFo is tested against LstIgnore.
                                                ' Its files are listed if it passes, and it is
                                                ' pushed for a later pass when it has subfolders of
                                                ' its own.
                                                For Each myFo In My.Computer.FileSystem.GetDirectories(strRestart10)
                                                    lngNumber = 0
                                                    strOwner1 = "B"
                                                    strDestination = "B"
                                                    If LstIgnore.Items.Count <> 0 Then
                                                        Do While strOwner1 <> "A"

                                                            If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                                If InStr(LCase(myFo), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                                Else
                                                                    strDestination = "A"
                                                                End If

                                                            Else
                                                                If LCase(myFo) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                                    strDestination = "A"
                                                                End If
                                                            End If
                                                            lngNumber = lngNumber + 1
                                                            If lngNumber >= LstIgnore.Items.Count Then
                                                                lngNumber = 0
                                                                strOwner1 = "A"
                                                            End If
                                                            Application.DoEvents()
                                                        Loop
                                                    End If


                                                    ' Files of myFo are listed only when it passed, but
                                                    ' the push for a later pass does not depend on this
                                                    ' test, so an ignored myFo is still descended into.
                                                    ' When it is popped, its files meet only the
                                                    ' per-file test at the top of the loop.
                                                    If strDestination <> "A" Then
                                                        ' No IsFolderInUse check is made on myFo before its
                                                        ' files are listed, unlike the level-1 and level-2
                                                        ' folders.
                                                        If DoFilesExists(myFo) = True Then
                                                            For Each myFile In My.Computer.FileSystem.GetFiles _
                                                                   (myFo)
                                                                lngNumber = 0
                                                                strOwner1 = "B"
                                                                strDestination = "B"
                                                                If LstIgnore.Items.Count <> 0 Then
                                                                    Do While strOwner1 <> "A"

                                                                        If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                                            If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                                            Else
                                                                                strDestination = "A"
                                                                            End If

                                                                        Else
                                                                            If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                                                strDestination = "A"
                                                                            End If
                                                                        End If
                                                                        lngNumber = lngNumber + 1
                                                                        If lngNumber >= LstIgnore.Items.Count Then
                                                                            lngNumber = 0
                                                                            strOwner1 = "A"
                                                                        End If
                                                                        Application.DoEvents()
                                                                    Loop
                                                                End If


                                                                If strDestination <> "A" Then
                                                                    If IsFileInUse(myFile) = False Then
                                                                        LstFiles.Items.Add(myFile)
                                                                        strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                        lblFiles.Text = "Total Files: " & strCount
                                                                        myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                                                        LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                                                        myDir2.Length & " B")
                                                                        strBytes = Int(strBytes) + myDir2.Length
                                                                        strKB = Int(strBytes) / 1024
                                                                        strMB = Int(strKB) / 1024
                                                                        strGB = Split(strMB, ".")(0)
                                                                        strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                        If strText = "" Then strText = 0
                                                                        lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                                                        n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                                                        If strCancel = 1 Then
                                                                            Exit Sub
                                                                        End If
                                                                    End If
                                                                End If
                                                                Application.DoEvents()

                                                            Next
                                                        End If
                                                    End If

                                                    'get next folder
                                                    If DoFoldersExists(myFo) = True Then stkRestart10.Push(myFo)
                                                    Application.DoEvents()

                                                Next
                                            Else

                                                ' This is reached only if DoFoldersExists returns
                                                ' False here after the loop head found subfolders.
                                                ' It then lists the files of strRestart10 with the
                                                ' per-file tests.
                                                If DoFilesExists(strRestart10) = True Then
                                                    For Each myFile In My.Computer.FileSystem.GetFiles _
                                                           (strRestart10)
                                                        lngNumber = 0
                                                        strOwner1 = "B"
                                                        strDestination = "B"
                                                        If LstIgnore.Items.Count <> 0 Then
                                                            Do While strOwner1 <> "A"

                                                                If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                                    If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                                    Else
                                                                        strDestination = "A"
                                                                    End If

                                                                Else
                                                                    If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                                        strDestination = "A"
                                                                    End If
                                                                End If
                                                                lngNumber = lngNumber + 1
                                                                If lngNumber >= LstIgnore.Items.Count Then
                                                                    lngNumber = 0
                                                                    strOwner1 = "A"
                                                                End If
                                                                Application.DoEvents()
                                                            Loop
                                                        End If


                                                        If strDestination <> "A" Then
                                                            If IsFileInUse(myFile) = False Then
                                                                LstFiles.Items.Add(myFile)
                                                                strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                lblFiles.Text = "Total Files: " & strCount
                                                                myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                                                LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                                                myDir2.Length & " B")
                                                                strBytes = Int(strBytes) + myDir2.Length
                                                                strKB = Int(strBytes) / 1024
                                                                strMB = Int(strKB) / 1024
                                                                strGB = Split(strMB, ".")(0)
                                                                strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                If strText = "" Then strText = 0
                                                                lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                                                n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                                                If strCancel = 1 Then
                                                                    Exit Sub
                                                                End If
                                                            End If
                                                        End If
                                                        Application.DoEvents()
                                                    Next
                                                End If
                                            End If
                                        End If
                                        ' Pop returns the most recently pushed folder, so the
                                        ' descent is depth-first and finishes the branch of the
                                        ' last-listed subfolder before its earlier siblings. Every
                                        ' pushed folder had subfolders when it was pushed, so the
                                        ' loop normally continues until the stack is empty.
                                        If stkRestart10.Count <> 0 Then strRestart10 = stkRestart10.Pop() Else strRestart10 = ""
                                        Application.DoEvents()
                                    Loop
                                    Application.DoEvents()

                                Next
                            End If

                            Application.DoEvents()
                        Next
                    End If
                End If
            End If


            ' The System32 pass runs after the tree walk when chkSystem32 is checked. quick2
            ' enters it directly.
            If optQuick.Checked = True Then
                If chkSystem32.CheckState = CheckState.Checked Then

' This label is also reached by the jump from the quick-scan branch when neither chkWindows nor
' chkSystem is checked. That jump bypasses the optQuick and chkSystem32 tests above, so System32
' is then scanned whatever the state of chkSystem32.
quick2:
                    strFolder = "C:\Windows\System32"
                    lngNumber = 0
                    strOwner1 = "B"
                    strDestination = "B"
                    ' The System32 root gets the same ignore test as the tree-walk root, with the
                    ' three variables reset first, and an ignored root skips this whole pass.
                    If LstIgnore.Items.Count <> 0 Then
                        Do While strOwner1 <> "A"
                            If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                If InStr(LCase(strFolder), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                Else
                                    strDestination = "A"
                                End If

                            Else
                                If LCase(strFolder) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                    strDestination = "A"
                                End If
                            End If
                            lngNumber = lngNumber + 1
                            If lngNumber >= LstIgnore.Items.Count Then
                                lngNumber = 0
                                strOwner1 = "A"
                            End If
                            Application.DoEvents()
                        Loop
                    End If
                    ' Unlike the tree walk, this pass makes no IsFolderInUse call at any level.
                    ' DoFilesExists, DoFoldersExists, the ignore test and IsFileInUse alone decide
                    ' what is listed.
                    If strDestination <> "A" Then
                        myDir = My.Computer.FileSystem.GetDirectories(strFolder)
                        If DoFilesExists(strFolder) = True Then
                            For Each myFile In My.Computer.FileSystem.GetFiles _
                                   (strFolder)
                                lngNumber = 0
                                strOwner1 = "B"
                                strDestination = "B"
                                If LstIgnore.Items.Count <> 0 Then
                                    Do While strOwner1 <> "A"

                                        If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                            If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                            Else
                                                strDestination = "A"
                                            End If

                                        Else
                                            If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                strDestination = "A"
                                            End If
                                        End If
                                        lngNumber = lngNumber + 1
                                        If lngNumber >= LstIgnore.Items.Count Then
                                            lngNumber = 0
                                            strOwner1 = "A"
                                        End If
                                        Application.DoEvents()
                                    Loop
                                End If


                                If strDestination <> "A" Then
                                    If IsFileInUse(myFile) = False Then
                                        LstFiles.Items.Add(myFile)
                                        strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                        lblFiles.Text = "Total Files: " & strCount
                                        myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                        LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                        myDir2.Length & " B")
                                        strBytes = Int(strBytes) + myDir2.Length
                                        strKB = Int(strBytes) / 1024
                                        strMB = Int(strKB) / 1024
                                        strGB = Split(strMB, ".")(0)
                                        strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                        If strText = "" Then strText = 0
                                        lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                        n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                        If strCancel = 1 Then
                                            Exit Sub
                                        End If
                                    End If
                                End If
                                Application.DoEvents()

                            Next
                        End If

                        ' Level 1 of System32 mirrors the tree walk. Each folder's own ignore
                        ' result gates only its files, and the next level is walked whatever that
                        ' result was.
                        If DoFoldersExists(strFolder) = True Then
                            For Each myFolder In My.Computer.FileSystem.GetDirectories _
                                   (strFolder)
                                lngNumber = 0
                                strOwner1 = "B"
                                strDestination = "B"
                                If LstIgnore.Items.Count <> 0 Then
                                    Do While strOwner1 <> "A"

                                        If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                            If InStr(LCase(myFolder), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                            Else
                                                strDestination = "A"
                                            End If

                                        Else
                                            If LCase(myFolder) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                strDestination = "A"
                                            End If
                                        End If
                                        lngNumber = lngNumber + 1
                                        If lngNumber >= LstIgnore.Items.Count Then
                                            lngNumber = 0
                                            strOwner1 = "A"
                                        End If
                                        Application.DoEvents()
                                    Loop

                                End If


                                If strDestination <> "A" Then
                                    If DoFilesExists(myFolder) = True Then
                                        For Each myFile In My.Computer.FileSystem.GetFiles _
                                               (myFolder)
                                            lngNumber = 0
                                            strOwner1 = "B"
                                            strDestination = "B"
                                            If LstIgnore.Items.Count <> 0 Then
                                                Do While strOwner1 <> "A"

                                                    If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                        If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                        Else
                                                            strDestination = "A"
                                                        End If

                                                    Else
                                                        If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                            strDestination = "A"
                                                        End If
                                                    End If
                                                    lngNumber = lngNumber + 1
                                                    If lngNumber >= LstIgnore.Items.Count Then
                                                        lngNumber = 0
                                                        strOwner1 = "A"
                                                    End If
                                                    Application.DoEvents()
                                                Loop
                                            End If


                                            If strDestination <> "A" Then
                                                If IsFileInUse(myFile) = False Then
                                                    LstFiles.Items.Add(myFile)
                                                    strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                    lblFiles.Text = "Total Files: " & strCount
                                                    myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                                    LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                                    myDir2.Length & " B")
                                                    strBytes = Int(strBytes) + myDir2.Length
                                                    strKB = Int(strBytes) / 1024
                                                    strMB = Int(strKB) / 1024
                                                    strGB = Split(strMB, ".")(0)
                                                    strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                    If strText = "" Then strText = 0
                                                    lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                                    n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                                    If strCancel = 1 Then
                                                        Exit Sub
                                                    End If
                                                End If
                                            End If
                                            Application.DoEvents()

                                        Next
                                    End If
                                End If

                                If DoFoldersExists(myFolder) = True Then
                                    For Each myFol In My.Computer.FileSystem.GetDirectories(myFolder)
                                        lngNumber = 0
                                        strOwner1 = "B"
                                        strDestination = "B"
                                        If LstIgnore.Items.Count <> 0 Then
                                            Do While strOwner1 <> "A"

                                                If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                    If InStr(LCase(myFol), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                    Else
                                                        strDestination = "A"
                                                    End If

                                                Else
                                                    If LCase(myFol) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                        strDestination = "A"
                                                    End If
                                                End If
                                                lngNumber = lngNumber + 1
                                                If lngNumber >= LstIgnore.Items.Count Then
                                                    lngNumber = 0
                                                    strOwner1 = "A"
                                                End If
                                                Application.DoEvents()
                                            Loop

                                        End If


                                        If strDestination <> "A" Then
                                            If DoFilesExists(myFol) = True Then
                                                For Each myFile In My.Computer.FileSystem.GetFiles _
                                                       (myFol)
                                                    ' Here IsFileInUse is called before the ignore loop
                                                    ' as well as after it, so a file reported in use
                                                    ' skips the ignore loop entirely.
                                                    If IsFileInUse(myFile) = False Then
                                                        lngNumber = 0
                                                        strOwner1 = "B"
                                                        strDestination = "B"

                                                        If LstIgnore.Items.Count <> 0 Then
                                                            Do While strOwner1 <> "A"

                                                                If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                                    If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                                    Else
                                                                        strDestination = "A"
                                                                    End If

                                                                Else
                                                                    If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                                        strDestination = "A"
                                                                    End If
                                                                End If
                                                                lngNumber = lngNumber + 1
                                                                If lngNumber >= LstIgnore.Items.Count Then
                                                                    lngNumber = 0
                                                                    strOwner1 = "A"
                                                                End If
                                                                Application.DoEvents()
                                                            Loop
                                                        End If


                                                        If strDestination <> "A" Then
                                                            If IsFileInUse(myFile) = False Then
                                                                LstFiles.Items.Add(myFile)
                                                                strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                lblFiles.Text = "Total Files: " & strCount
                                                                myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                                                LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                                                myDir2.Length & " B")
                                                                strBytes = Int(strBytes) + myDir2.Length
                                                                strKB = Int(strBytes) / 1024
                                                                strMB = Int(strKB) / 1024
                                                                strGB = Split(strMB, ".")(0)
                                                                strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                If strText = "" Then strText = 0
                                                                lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                                                n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                                                If strCancel = 1 Then
                                                                    Exit Sub
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                    Application.DoEvents()

                                                Next
                                            End If
                                        End If

                                        ' As in the tree walk, the descent begins at the level-2
                                        ' folder whatever its ignore result was. This pass has no
                                        ' folder in-use test to stop it either.
                                        strRestart10 = myFol
                                        ' Same descent as in the tree walk above, for the
                                        ' System32 pass.
                                        Do While DoFoldersExists(strRestart10) = True

                                            If DoFilesExists(strRestart10) = True Then
                                                For Each myFile In My.Computer.FileSystem.GetFiles _
                                                       (strRestart10)
                                                    lngNumber = 0
                                                    strOwner1 = "B"
                                                    strDestination = "B"
                                                    If LstIgnore.Items.Count <> 0 Then
                                                        Do While strOwner1 <> "A"

                                                            If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                                If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                                Else
                                                                    strDestination = "A"
                                                                End If

                                                            Else
                                                                If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                                    strDestination = "A"
                                                                End If
                                                            End If
                                                            lngNumber = lngNumber + 1
                                                            If lngNumber >= LstIgnore.Items.Count Then
                                                                lngNumber = 0
                                                                strOwner1 = "A"
                                                            End If
                                                            Application.DoEvents()
                                                        Loop
                                                    End If


                                                    If strDestination <> "A" Then
                                                        If IsFileInUse(myFile) = False Then
                                                            LstFiles.Items.Add(myFile)
                                                            strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                            lblFiles.Text = "Total Files: " & strCount
                                                            myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                                            LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                                            myDir2.Length & " B")
                                                            strBytes = Int(strBytes) + myDir2.Length
                                                            strKB = Int(strBytes) / 1024
                                                            strMB = Int(strKB) / 1024
                                                            strGB = Split(strMB, ".")(0)
                                                            strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                            If strText = "" Then strText = 0
                                                            lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                                            n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                                            If strCancel = 1 Then
                                                                Exit Sub
                                                            End If
                                                        End If
                                                    End If
                                                    Application.DoEvents()

                                                Next
                                            End If


                                            ' With no IsFolderInUse gate in this pass, the Else
                                            ' branch below belongs directly to this
                                            ' DoFoldersExists call. It runs only if that call
                                            ' returns False after the loop head returned True.
                                            If DoFoldersExists(strRestart10) = True Then
                                                For Each myFo In My.Computer.FileSystem.GetDirectories(strRestart10)
                                                    lngNumber = 0
                                                    strOwner1 = "B"
                                                    strDestination = "B"
                                                    If LstIgnore.Items.Count <> 0 Then
                                                        Do While strOwner1 <> "A"

                                                            If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                                If InStr(LCase(myFo), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                                Else
                                                                    strDestination = "A"
                                                                End If

                                                            Else
                                                                If LCase(myFo) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                                    strDestination = "A"
                                                                End If
                                                            End If
                                                            lngNumber = lngNumber + 1
                                                            If lngNumber >= LstIgnore.Items.Count Then
                                                                lngNumber = 0
                                                                strOwner1 = "A"
                                                            End If
                                                            Application.DoEvents()
                                                        Loop
                                                    End If


                                                    ' As in the tree walk, the later push for this myFo
                                                    ' does not depend on this ignore result. An ignored
                                                    ' subfolder is still descended into, and its files
                                                    ' meet only the per-file test when it is popped.
                                                    If strDestination <> "A" Then
                                                        If DoFilesExists(myFo) = True Then
                                                            For Each myFile In My.Computer.FileSystem.GetFiles _
                                                                   (myFo)
                                                                lngNumber = 0
                                                                strOwner1 = "B"
                                                                strDestination = "B"
                                                                If LstIgnore.Items.Count <> 0 Then
                                                                    Do While strOwner1 <> "A"

                                                                        If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                                            If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                                            Else
                                                                                strDestination = "A"
                                                                            End If

                                                                        Else
                                                                            If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                                                strDestination = "A"
                                                                            End If
                                                                        End If
                                                                        lngNumber = lngNumber + 1
                                                                        If lngNumber >= LstIgnore.Items.Count Then
                                                                            lngNumber = 0
                                                                            strOwner1 = "A"
                                                                        End If
                                                                        Application.DoEvents()
                                                                    Loop
                                                                End If


                                                                If strDestination <> "A" Then
                                                                    If IsFileInUse(myFile) = False Then
                                                                        LstFiles.Items.Add(myFile)
                                                                        strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                        lblFiles.Text = "Total Files: " & strCount
                                                                        myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                                                        LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                                                        myDir2.Length & " B")
                                                                        strBytes = Int(strBytes) + myDir2.Length
                                                                        strKB = Int(strBytes) / 1024
                                                                        strMB = Int(strKB) / 1024
                                                                        strGB = Split(strMB, ".")(0)
                                                                        strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                        If strText = "" Then strText = 0
                                                                        lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                                                        n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                                                        If strCancel = 1 Then
                                                                            Exit Sub
                                                                        End If
                                                                    End If
                                                                End If
                                                                Application.DoEvents()

                                                            Next
                                                        End If
                                                    End If

                                                    'get next folder
                                                    If DoFoldersExists(myFo) = True Then stkRestart10.Push(myFo)
                                                    Application.DoEvents()
                                                Next
                                            Else
                                                If DoFilesExists(strRestart10) = True Then
                                                    For Each myFile In My.Computer.FileSystem.GetFiles _
                                                           (strRestart10)
                                                        lngNumber = 0
                                                        strOwner1 = "B"
                                                        strDestination = "B"
                                                        If LstIgnore.Items.Count <> 0 Then
                                                            Do While strOwner1 <> "A"

                                                                If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then
                                                                    If InStr(LCase(myFile), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                                                    Else
                                                                        strDestination = "A"
                                                                    End If

                                                                Else
                                                                    If LCase(myFile) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                                                        strDestination = "A"
                                                                    End If
                                                                End If
                                                                lngNumber = lngNumber + 1
                                                                If lngNumber >= LstIgnore.Items.Count Then
                                                                    lngNumber = 0
                                                                    strOwner1 = "A"
                                                                End If
                                                                Application.DoEvents()
                                                            Loop
                                                        End If


                                                        If strDestination <> "A" Then
                                                            If IsFileInUse(myFile) = False Then
                                                                LstFiles.Items.Add(myFile)
                                                                strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                lblFiles.Text = "Total Files: " & strCount
                                                                myDir2 = My.Computer.FileSystem.GetFileInfo(myFile)
                                                                LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add( _
                                                                myDir2.Length & " B")
                                                                strBytes = Int(strBytes) + myDir2.Length
                                                                strKB = Int(strBytes) / 1024
                                                                strMB = Int(strKB) / 1024
                                                                strGB = Split(strMB, ".")(0)
                                                                strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                If strText = "" Then strText = 0
                                                                lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                                                                n1.Text = "Building..." & vbCrLf & "Files: " & strCount & vbCrLf & "Size:" & Split(lblSize.Text, ":")(1)
                                                                If strCancel = 1 Then
                                                                    Exit Sub
                                                                End If
                                                            End If
                                                        End If
                                                        Application.DoEvents()
                                                    Next
                                                End If
                                            End If
                                            ' This is the same depth-first pop as in the tree
                                            ' walk, on the same stack object.
                                            If stkRestart10.Count <> 0 Then strRestart10 = stkRestart10.Pop() Else strRestart10 = ""
                                            Application.DoEvents()
                                        Loop
                                        Application.DoEvents()

                                    Next
                                End If
                                Application.DoEvents()
                            Next
                        End If
                    End If

                End If
            End If

        Else

            ' lngProcess counts finished processes, and lngProcess2 holds the total from the first
            ' snapshot. lngModule indexes the current process's module list.
            Dim lngProcess As Integer
            Dim lngProcess2 As Integer
            Dim lngModule As Integer
            lngProcess = 0
            lngProcess2 = 0

            Dim myProcess As Process
            ' The first pass only counts processes for the progress text. The second
            ' GetProcesses call takes a new snapshot, so the count shown can differ from the
            ' number processed.
            For Each myProcess In System.Diagnostics.Process.GetProcesses()
                lngProcess2 = lngProcess2 + 1
                Application.DoEvents()
            Next

            ' The tray text here stays well within the 63-character limit that NotifyIcon
            ' applies to Text.
            n1.Text = "Building..." & vbCrLf & "Retrieving modules from " & lngProcess2 & " processes"
            If chkBP.CheckState = CheckState.Checked Then
                n1.BalloonTipText = "Building..." & vbCrLf & "Retrieving modules from " & lngProcess2 & " processes"
                n1.BalloonTipTitle = "TranscriptiScan"
                n1.ShowBalloonTip(10)
            End If
            ' The status starts at 1 of the total before any process is read. After each process
            ' it is rewritten as k of N, where k is the number of processes finished.
            lblStatus.Text = "Building file list... Retrieving modules (1/" & lngProcess2 & ")"
            ' From here on, On Error Resume Next stays in force for the rest of the handler. A
            ' statement that throws is skipped and execution carries on with the next one. This
            ' covers Process.Modules, which throws for processes whose modules cannot be read,
            ' such as system processes or processes of other users, and it also holds in the
            ' comparison and result stages below. A folder scan never runs this line, so an
            ' exception there still propagates out of the click handler.
            On Error Resume Next
            For Each myProcess In System.Diagnostics.Process.GetProcesses()

                ' A process whose module list is empty adds nothing and goes straight to the
                ' per-process cancel check and status update.
                If myProcess.Modules.Count <> 0 Then
                    ' The loop runs over indices 0 to Count - 1 of the current process's modules.
                    ' FileName is each module's full path on disk, and that path is what
                    ' IsFileInUse, the ignore test, LstFiles and GetFileInfo all receive.
                    For lngModule = 0 To myProcess.Modules.Count - 1
                        ' The in-use test is on the current module's file.
                        If IsFileInUse(myProcess.Modules.Item(lngModule).FileName) Then
                        Else
                            lngNumber = 0
                            strOwner1 = "B"
                            strDestination = "B"
                            If LstIgnore.Items.Count <> 0 Then
                                Do While strOwner1 <> "A"

                                    ' Same ignore test, applied to each module's file path.
                                    If InStr(LstIgnore.Items.Item(lngNumber).Text, "*") > 0 Then

                                        If InStr(LCase(myProcess.Modules.Item(lngModule).FileName), Split(LCase(LstIgnore.Items.Item(lngNumber).Text), "\" & "*")(0)) = 0 Then
                                        Else
                                            strDestination = "A"
                                        End If

                                    Else
                                        If LCase(myProcess.Modules.Item(lngModule).FileName) = LCase(LstIgnore.Items.Item(lngNumber).Text) Then
                                            strDestination = "A"
                                        End If
                                    End If
                                    lngNumber = lngNumber + 1
                                    If lngNumber >= LstIgnore.Items.Count Then
                                        lngNumber = 0
                                        strOwner1 = "A"
                                    End If
                                    Application.DoEvents()
                                Loop
                            End If


                            ' Module rows get the same size sub-item as folder rows, but n1.Text
                            ' is not updated per module. The tray keeps the process-count message
                            ' set before the loop.
                            If strDestination <> "A" Then
                                ' The same module path can appear under many processes. The
                                ' pass below removes the repeats.
                                LstFiles.Items.Add(myProcess.Modules.Item(lngModule).FileName)
                                strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                lblFiles.Text = "Total Files: " & strCount
                                ' The size comes from the module's file on disk.
                                myDir2 = My.Computer.FileSystem.GetFileInfo(myProcess.Modules.Item(lngModule).FileName)
                                LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(
                                myDir2.Length & " B")
                                ' The megabyte arithmetic is the same as in the folder walk. For
                                ' example, 300 modules of 1,048,576 bytes each give 314,572,800
                                ' bytes, shown as "300 MB (0 GB)".
                                strBytes = Int(strBytes) + myDir2.Length
                                strKB = Int(strBytes) / 1024
                                strMB = Int(strKB) / 1024
                                strGB = Split(strMB, ".")(0)
                                strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                If strText = "" Then strText = 0
                                lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"

                            End If
                        End If
                        ' This check runs for every module, including those skipped as in use or
                        ' ignored. A cancel is therefore noticed before the next module, rather
                        ' than after the next listed one as in the folder walk.
                        If strCancel = 1 Then
                            Exit Sub
                        End If
                        Application.DoEvents()
                    Next
                End If
                ' Cancel is checked once per process here, in addition to once per module
                ' above.
                If strCancel = 1 Then
                    Exit Sub
                End If
                ' lngProcess counts the processes finished so far, for the "k of N" status.
                lngProcess = lngProcess + 1
                lblStatus.Text = "Building file list... Retrieving modules (" & lngProcess & " of " & lngProcess2 & ")"
                Application.DoEvents()
            Next

            ' This pass runs only on the optIntelli path, where one module path can be added once
            ' for each process that loads it.
            lblStatus.Text = "Removing duplicate modules..."
            ' lngProcess1 and strOwner3 are Object flags, where "A" ends the outer and the inner
            ' pass. lngProcess3 indexes the row being kept, and lngProcess4 the row tested against
            ' it. strOwner and strOwner2 hold their paths. These names exist only in this branch.
            Dim lngProcess1 As Object
            Dim lngProcess3 As Int32
            Dim lngProcess4 As Int32
            Dim strOwner As Object
            Dim strOwner2 As Object
            Dim strOwner3 As Object
            lngProcess1 = "B"
            lngProcess3 = 0
            lngProcess4 = 0
            ' Removes repeated module paths, comparing case-insensitively and keeping the
            ' first occurrence in list order. By the time the outer pass reaches an index, all
            ' later copies of every earlier path are gone. A match therefore always lies after
            ' lngProcess3, and removing it never moves lngProcess3.
            Do While lngProcess1 <> "A"
                ' Example with rows A, B, a: keeping index 0 (A), the inner pass skips 0, passes B
                ' and removes "a", leaving A, B. Keeping index 1 (B) finds nothing, and then
                ' lngProcess3 reaches the count of 2 and the pass ends.
                strOwner = LstFiles.Items.Item(lngProcess3).Text
                strOwner3 = "B"
                Do While strOwner3 <> "A"
                    strOwner2 = LstFiles.Items.Item(lngProcess4).Text
                    If lngProcess3 <> lngProcess4 Then
                        If LCase(strOwner2) = LCase(strOwner) Then

                            ' The count shown here is taken before the copy is removed, so it is
                            ' one too high until the refresh after the inner pass.
                            strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                            lblFiles.Text = "Total Files: " & strCount
                            myDir2 = My.Computer.FileSystem.GetFileInfo(strOwner2)
                            ' Subtracts the removed copy so the size total counts each module
                            ' once.
                            strBytes = Int(strBytes) - myDir2.Length
                            strKB = Int(strBytes) / 1024
                            strMB = Int(strKB) / 1024
                            strGB = Split(strMB, ".")(0)
                            strText = Format(Int(strGB), "###,###,###,###,###,###,###,###,###,###,###,###")
                            If strText = "" Then strText = 0
                            lblSize.Text = "Total Size: " & strText & " MB (" & Split((Int(strGB) / 1024), ".")(0) & " GB)"
                            LstFiles.Items.Item(lngProcess4).Remove()
                            ' The removed slot is now filled by the next item, and stepping
                            ' back makes the next test look at it.
                            lngProcess4 = lngProcess4 - 1
                        End If
                    End If
                    lngProcess4 = lngProcess4 + 1
                    If lngProcess4 >= LstFiles.Items.Count Then
                        lngProcess4 = 0
                        strOwner3 = "A"
                    End If
                    Application.DoEvents()
                    If strCancel = 1 Then
                        Exit Sub
                    End If
                    Application.DoEvents()
                Loop
                strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                lblFiles.Text = "Total Files: " & strCount
                lngProcess3 = lngProcess3 + 1
                ' The pass is complete when lngProcess3 reaches the row count left after removals.
                ' With zero or one row, this exit comes after the first outer round; with zero,
                ' the item reads fail and are skipped under On Error Resume Next.
                If lngProcess3 >= LstFiles.Items.Count Then
                    lngProcess3 = 0
                    Exit Do
                Else
                    Application.DoEvents()
                    If strCancel = 1 Then
                        Exit Sub
                    End If
                End If
            Loop
        End If

        ' At least two files are needed to form a pair. Otherwise the Else branch restores the
        ' controls without comparing anything.
        If LstFiles.Items.Count >= 2 Then
            ' LstFiles replaces LstDupe on screen for the comparison, so the re-inserted rows
            ' below are visible while the comparison runs.
            LstFiles.Visible = True
            LstDupe.Visible = False
            ' These names belong to this branch only; the optIntelli branch's lngProcess1 and
            ' lngProcess3 are separate variables. strPairsDone = "A" ends the pair loop.
            ' lngProcess1 and lngProcess11 index the first and second file, strKeyA and strKeyB
            ' hold the byte keys, and strKeyAReady = "A" says strKeyA is current for lngProcess1.
            Dim strPairsDone As String
            Dim strSizeA As String
            Dim lngProcess1 As Int32
            Dim lngProcess11 As Int32
            Dim strSizeB As String
            Dim lngProcess3 As Int32
            Dim fileB As String
            Dim fileA As String
            Dim finfoA As System.IO.FileInfo
            Dim finfoB As System.IO.FileInfo
            Dim strProcess6 As String
            Dim strProcess7 As String
            Dim str3 As String
            Dim str4 As String
            Dim strKeyA As String
            Dim strKeyB As String
            Dim strKeyAReady As String
            Dim strChar As Int32
            Dim strCounter10 As String
            Dim strResults As String
            Dim strDeci As String
            Dim strReslt As String
            Dim strResults2 As String
            Dim myStringCount As String
            ' strResults is a String. Assigning 0 and later adding 1 both convert through numbers,
            ' so it counts the pairs read like an integer.
            strResults = 0
            lngProcess1 = 0
            lngProcess11 = 0
            strKeyB = ""
            strKeyA = ""
            strPairsDone = "B"
            pBar1.Value = 0

            ' lngProcess3 counts the matched pairs as they are added to LstFound.
            lngProcess3 = 0
            strKeyAReady = "B"

            strPairsDone = "B"
            strCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
            lblFiles.Text = "Total Files: " & strCount

            ' Counts the ordered pairs without self pairs, n * n - n. For 4 files this is 16 -
            ' 4 = 12. The count is taken as a Long, and the bar stops at the largest Integer.
            pBar1.Maximum = Math.Min(CLng(LstFiles.Items.Count) * LstFiles.Items.Count - LstFiles.Items.Count, Integer.MaxValue)

            ' From here the tray tooltip stays "Scan in progress..." until the final count. Only
            ' the labels and pBar1 track the pairs.
            n1.Text = "Scan in progress..."

            ' Compares every ordered pair of listed files. lngProcess1 is the first file and
            ' lngProcess11 runs over all indices; it wraps to 0 at the end, which advances
            ' lngProcess1. Both (a, b) and (b, a) are compared, and Stage C drops the reversed
            ' rows.
            Do While strPairsDone <> "A"

                ' For 3 files the pairs read are (0,1) and (0,2), then (1,0) and (1,2), then
                ' (2,0), (2,1) and (2,2). The first two rows step past their self pair, and the
                ' last row reads its self pair because lngProcess11 is already the last index.
                fileA = LstFiles.Items.Item(lngProcess1).Text
                fileB = LstFiles.Items.Item(lngProcess11).Text

                ' Steps past the self pair. The test compares path text, not indices. When
                ' lngProcess1 is the last index there is nowhere to step to, so the file is
                ' compared with itself, and the path test at the match filters that pair out.
                If LstFiles.Items.Item(lngProcess1).Text = LstFiles.Items.Item(lngProcess11).Text Then

                    If lngProcess11 <> LstFiles.Items.Count - 1 Then

                        lngProcess11 = lngProcess11 + 1
                        fileA = LstFiles.Items.Item(lngProcess1).Text
                        fileB = LstFiles.Items.Item(lngProcess11).Text
                        If lngProcess11 = LstFiles.Items.Count Then
                            strKeyAReady = "B"
                            lngProcess11 = 0
                            lngProcess1 = lngProcess1 + 1
                            If lngProcess1 = LstFiles.Items.Count Then
                                strPairsDone = "A"
                                lngProcess1 = 0
                            End If
                        End If

                    End If
                End If
                ' Strips "C:\" and then each leading folder segment in turn until no backslash
                ' remains. For example, "C:\Windows\System32\a.dll" ends as "a.dll". The result
                ' is used only for the status text.
                strProcess6 = fileA
                ' vbBinaryCompare makes this removal case-sensitive, so "c:\" is left for the
                ' segment loop, which removes it as an ordinary leading segment. Paths on other
                ' drives lose the drive the same way; for example, "D:\x\a.dll" becomes "a.dll".
                strProcess7 = Replace(strProcess6, "C:\", "", 1, -1, vbBinaryCompare)
                strProcess6 = strProcess7
                Do While InStr(strProcess6, "\") <> 0
                    strProcess7 = Split(strProcess6, "\")(0)
                    ' Replace with a count of 1 removes only the first occurrence of the segment
                    ' and its backslash, which is the leading one. For "x\x\a.dll" this leaves
                    ' "x\a.dll", so the repeated folder name gets its own turn.
                    strProcess6 = Replace(strProcess6, strProcess7 & "\", "", 1, 1, vbBinaryCompare)
                    Application.DoEvents()
                Loop
                str3 = fileB
                str4 = Replace(str3, "C:\", "", 1, -1, vbBinaryCompare)
                str3 = str4
                Do While InStr(str3, "\") <> 0
                    str4 = Split(str3, "\")(0)
                    str3 = Replace(str3, str4 & "\", "", 1, 1, vbBinaryCompare)

                    Application.DoEvents()
                Loop

                ' File sizes are read for every pair. With optC they set how many bytes each
                ' key covers.
                finfoA = My.Computer.FileSystem.GetFileInfo(fileA)
                strSizeA = finfoA.Length
                finfoB = My.Computer.FileSystem.GetFileInfo(fileB)
                strSizeB = finfoB.Length
                ' strCount is recomputed for each pair as n * n - n, without the Integer clamp
                ' used for pBar1.Maximum. It is formatted for lblProgress below.
                strCount = CLng(LstFiles.Items.Count) * LstFiles.Items.Count - LstFiles.Items.Count

                ' Sets how many leading bytes form each key: 1000 for optM, 10000 for optH, or
                ' the whole file for optC. With optM or optH, files that agree on that prefix
                ' are reported as matches whatever follows it. One of the three options must
                ' be checked. Otherwise strChar keeps its previous value, which is 0 on the
                ' first pair, so no bytes are read, both keys are empty and the pair matches.
                If optM.Checked Then strChar = 1000
                If optH.Checked Then strChar = 10000
                If optC.Checked Then strChar = finfoA.Length

                ' lngNumber counts the bytes already added to strKeyA. It is reset for every pair,
                ' even when the cached key is kept and the loop below does not run.
                lngNumber = 0
                ' strKeyA is cached for the current first file. strKeyAReady becomes "A" only when
                ' the byte loop stops at the strChar limit, and it is reset to "B" whenever
                ' lngProcess1 advances. A file no longer than the limit is therefore re-read
                ' for every pair, and with optC that is every file.
                If strKeyAReady <> "A" Then
                    strKeyA = ""

                    ' The key is every byte's decimal value in three digits, concatenated.
                    ' For example, bytes 72 and 105 give "072105". ReadAllBytes loads the whole
                    ' file into memory even when only the first strChar bytes are used.
                    For Each bytByte In My.Computer.FileSystem.ReadAllBytes(fileA)
                        ' Format with "000" pads each byte to three digits, so 7 becomes "007" and
                        ' 255 stays "255". A full key is therefore three times strChar characters
                        ' long; with optM, a file of at least 1000 bytes gives a 3000-character
                        ' key.
                        strText = Format(bytByte, "000")
                        ' The limit is tested before each add, so exactly strChar bytes are used.
                        ' The Else branch is reached only by a byte past the limit, which happens
                        ' only when the file is longer than strChar.
                        If lngNumber < strChar Then
                            strKeyA = strKeyA + strText
                            lngNumber = lngNumber + 1
                            ' A cancel is checked after every byte added to a key, the
                            ' finest-grained check in this handler. Exiting here leaves strKeyA
                            ' partly built, but nothing reads it afterwards.
                            If strCancel = 1 Then
                                Exit Sub
                            End If
                        Else
                            ' Marks strKeyA as complete for this first file, so the later pairs
                            ' with the same lngProcess1 skip this read.
                            strKeyAReady = "A"
                            Exit For

                        End If
                        Application.DoEvents()
                    Next bytByte
                End If

                ' strKeyB is never cached. It is rebuilt from the second file for every pair.
                strKeyB = ""

                ' strCounter10 is a String, but comparing or adding it with a number converts it
                ' to a number first. It therefore counts bytes 0, 1, 2 and so on, as lngNumber
                ' does for strKeyA.
                strCounter10 = 0

                ' strChar is set again because with optC it holds the first file's length. With
                ' optM or optH these lines repeat the values set above.
                If optM.Checked Then strChar = 1000
                If optH.Checked Then strChar = 10000
                ' With optC the second file is read to its own length, not to the first file's
                ' length.
                If optC.Checked Then strChar = finfoB.Length

                ' Names over 14 characters are cut to 7 characters plus "...". For example,
                ' "explorerframe.dll" (17 characters) shows as "explore...".
                If Len(strProcess6) > 14 Then strProcess6 = Microsoft.VisualBasic.Left(strProcess6, 7) & "..."
                If Len(str3) > 14 Then str3 = Microsoft.VisualBasic.Left(str3, 7) & "..."

                ' The status shows only the shortened file names, so pairs from different folders
                ' can show the same text.
                lblStatus.Text = "Stage B: Comparing " & strProcess6 & " -> " & str3

                ' As for the first file, the whole second file is loaded even when only strChar
                ' bytes are used, and this read happens once for every pair.
                For Each bytByte In My.Computer.FileSystem.ReadAllBytes(fileB)
                    strText = Format(bytByte, "000")
                    If strCounter10 < strChar Then
                        strKeyB = strKeyB + strText
                        strCounter10 = strCounter10 + 1
                        If strCancel = 1 Then
                            Exit Sub
                        End If
                    Else
                        Exit For

                    End If
                    Application.DoEvents()
                Next bytByte
                strResults = strResults + 1
                ' With distinct paths the loop visits n * n - n + 1 pairs. That is one more
                ' than Maximum, because the last file is also compared with itself.
                ' ProgressBar rejects a Value above Maximum, so the bar stops at full.
                If pBar1.Value < pBar1.Maximum Then pBar1.Value = pBar1.Value + 1
                strCount = CLng(LstFiles.Items.Count) * LstFiles.Items.Count - LstFiles.Items.Count
                strDeci = Format(Int(strCount), "###,###,###,###,###,###,###,###,###,###,###,###")
                ' strResults counts the pairs read, including the current one, so the label
                ' shows one less. After the first of 4 files' pairs it reads "Completed: 0 of
                ' 12".
                strReslt = strResults - 1

                ' At the last pair strResults is n * n - n + 1, so the label reads the full total.
                ' For 4 files that is "Completed: 12 of 12".
                strResults2 = Format(Int(strReslt), "###,###,###,###,###,###,###,###,###,###,###,###")
                ' Format with only "#" placeholders renders 0 as an empty string, so 0 is put
                ' back explicitly.
                If strResults2 = "" Then strResults2 = 0
                lblProgress.Text = "Completed: " & strResults2 & " of " & strDeci & " combinations."
                ' Combined with the equality test below, this reduces to strKeyA = strKeyB. Equal
                ' non-empty keys pass the first half and two empty keys pass the second. Two
                ' zero-length files therefore each give an empty key and are reported as a
                ' match.
                If strKeyA <> "" Or strKeyB = "" Then
                    If strKeyA = strKeyB Then
                        ' This test compares the path texts. It filters out the last file's self
                        ' pair and any two rows that hold the same path text.
                        If fileA <> fileB Then

                            ' The pair is added checked, with the second file's path as a
                            ' sub-item.
                            LstFound.Items.Add(fileA, 1)
                            ' The row text is fileA, and fileB goes in sub-item 1, which Stage C
                            ' reads as the second path. The row was added with image index 1.
                            LstFound.Items(LstFound.Items.Count - 1).SubItems.Add(fileB)

                            ' Every reported pair is added already checked.
                            LstFound.Items(LstFound.Items.Count - 1).Checked = True
                            ' The item is removed and re-inserted at the same index with image
                            ' 0 and the saved size sub-item. lngProcess1 therefore still
                            ' points at this file.
                            myStringCount = LstFiles.Items.Item(lngProcess1).SubItems(1).Text
                            LstFiles.Items.Item(lngProcess1).Remove()
                            LstFiles.Items.Insert(lngProcess1, fileA, 0)
                            LstFiles.Items.Item(lngProcess1).SubItems.Add(myStringCount)

                            lngProcess3 = lngProcess3 + 1
                        End If
                    End If
                End If
                lngProcess11 = lngProcess11 + 1
                ' End of a row: lngProcess11 wraps and the next first file is taken. Every
                ' first file ends its row re-inserted with image 0, whether or not it matched.
                ' The pass ends after the last file.
                If lngProcess11 = LstFiles.Items.Count Then
                    myStringCount = LstFiles.Items.Item(lngProcess1).SubItems(1).Text
                    LstFiles.Items.Item(lngProcess1).Remove()
                    LstFiles.Items.Insert(lngProcess1, fileA, 0)
                    LstFiles.Items.Item(lngProcess1).SubItems.Add(myStringCount)
                    ' strKeyAReady is cleared so that the next row's first file is read afresh.
                    ' Without this, the previous file's key would be compared for the whole new
                    ' row.
                    strKeyAReady = "B"
                    lngProcess11 = 0
                    lngProcess1 = lngProcess1 + 1
                    ' After the last row the pair loop ends, with lngProcess1 and lngProcess11
                    ' both back at 0.
                    If lngProcess1 = LstFiles.Items.Count Then
                        strPairsDone = "A"
                        lngProcess1 = 0
                    End If

                End If
                If strCancel = 1 Then
                    ' A cancel is checked once per pair here, as well as after every key byte
                    ' above. Either exit leaves LstFound holding the pairs found so far, without
                    ' Stage C, and LstFound stays hidden.
                    Exit Sub
                End If
                Application.DoEvents()
            Loop
            ' Stage C reads only LstFound. LstFiles keeps every listed row with the size sub-item
            ' it was given.
            lblStatus.Text = "Stage C: Parsing results..."
            ' Stage C runs only when at least one pair was reported. With none, LstFound is
            ' shown empty and the count reads 0.
            If LstFound.Items.Count <> 0 Then
                ' lngProcess111 indexes the row being kept, and lngProcess the row tested against
                ' it. strCounting and lngProcess5 are Object flags, where "A" ends the outer and
                ' the inner loop. lngProcess starts at 0 from its declaration.
                Dim lngProcess111 As Int32
                Dim strCounting As Object
                Dim str6 As Object
                Dim str7 As Object
                Dim str8 As Object
                Dim str9 As Object
                Dim lngProcess5 As Object
                Dim lngProcess As Int32
                strCounting = "B"
                lngProcess111 = 0
                ' Stage C, reversed pairs. For each kept row (str6, str7), any row whose
                ' second path is str6 or whose first path is str7 is removed, ignoring case.
                ' Example: three equal files a, b, c give the rows (a,b) (a,c) (b,a) (b,c)
                ' (c,a) (c,b), and this pass leaves (a,b) and (a,c).
                Do While strCounting <> "A"

                    ' Both paths of the kept row are lowered once, and str8 and str9 are lowered
                    ' the same way for each tested row, so every comparison in this pass ignores
                    ' case.
                    str6 = LCase(LstFound.Items.Item(lngProcess111).Text)
                    str7 = LCase(LstFound.Items.Item(lngProcess111).SubItems.Item(1).Text)
                    lngProcess5 = "B"

                    Do While lngProcess5 <> "A"


                        ' The inner pass also reaches the kept row itself. That row matches only
                        ' when its two paths differ in letter case alone, and it is then removed
                        ' as well.
                        str8 = LCase(LstFound.Items.Item(lngProcess).SubItems.Item(1).Text)
                        str9 = LCase(LstFound.Items.Item(lngProcess).Text)

                        ' A removal shifts the later rows up, so lngProcess steps back and the
                        ' row that moved into its slot is tested next. str6 and str7 keep the
                        ' values of the row being kept, which were read before the removal.
                        If str6 = str8 Or str7 = str9 Then
                            LstFound.Items.Item(lngProcess).Remove()

                            If lngProcess <> 0 Then
                                lngProcess = lngProcess - 1
                            End If


                            ' lngProcess111 also steps back on every removal, whether the removed
                            ' row lies before or after it. The outer pass can therefore return to
                            ' a row it has already used.
                            If lngProcess111 <> 0 Then
                                lngProcess111 = lngProcess111 - 1

                            End If


                        End If

                        lngProcess = lngProcess + 1
                        If lngProcess >= LstFound.Items.Count Then
                            lngProcess5 = "A"
                            lngProcess = 0
                        End If

                        Application.DoEvents()
                    Loop

                    ' The outer pass ends when lngProcess111 reaches the current row count, which
                    ' shrinks as rows are removed.
                    lngProcess111 = lngProcess111 + 1
                    If lngProcess111 >= LstFound.Items.Count Then
                        strCounting = "A"
                        lngProcess111 = 0

                    End If

                    Application.DoEvents()
                Loop
                ' The LstProcess marking below works on the rows left after Stage C.
                If LstFound.Items.Count <> 0 Then
                    Dim lngProcess6 As Int32
                    Dim strCounting2 As Int32
                    Dim strProcess31 As Object
                    Dim strProcess32 As String
                    Dim str33 As String
                    ' Prefixes "*" to rows whose first file name matches any LstProcess entry
                    ' text.
                    For lngProcess6 = 0 To LstFound.Items.Count - 1
                        ' strProcess31 holds the unmarked text, so a row matched by several
                        ' LstProcess entries still gets a single leading "*".
                        strProcess31 = LstFound.Items.Item(lngProcess6).Text
                        ' With LstProcess empty this loop does not run and no row is marked.
                        ' Otherwise every entry is tried for every row.
                        For strCounting2 = 0 To LstProcess.Items.Count - 1

                            ' The name is recomputed for each LstProcess entry from the row's
                            ' current text, which carries a "*" once an earlier entry has matched.
                            strProcess32 = Replace(LstFound.Items.Item(lngProcess6).Text, "C:\", "", 1, -1, vbBinaryCompare)

                            Do While InStr(strProcess32, "\") <> 0
                                str33 = Split(strProcess32, "\")(0)
                                strProcess32 = Replace(strProcess32, str33 & "\", "", 1, 1, vbBinaryCompare)
                                Application.DoEvents()
                            Loop

                            ' Only the file name is compared, ignoring case. The folder plays
                            ' no part.
                            If LCase(strProcess32) = LCase(LstProcess.Items.Item(strCounting2).Text) Then
                                LstFound.Items.Item(lngProcess6).Text = "*" & strProcess31
                            End If

                            Application.DoEvents()
                        Next
                        Application.DoEvents()
                    Next


                End If
            End If
            ' The view switches to the results: LstFound with the surviving pairs is shown,
            ' LstFiles is hidden, and chkALL returns.
            chkALL.Visible = True
            LstFound.Visible = True
            LstFiles.Visible = False
            ' Format returns an empty string for 0 found pairs, hence the fallback.
            strCount = Format(LstFound.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
            If strCount = "" Then strCount = 0
            ' cmdIgnore and cmdDelete appear only on this branch, after a comparison has run, even
            ' when LstFound is empty.
            cmdScan.Visible = True
            cmdCancel.Visible = False
            cmdIgnore.Visible = True
            cmdDelete.Visible = True
            ' This is one of the only two places where this handler turns off tmrDuration; the
            ' other is the no-files branch.
            tmrDuration.Enabled = False
            ' Restores the schedule timer that was paused at the start of the scan, but only
            ' if chkSchedule is checked.
            If chkSchedule.CheckState = CheckState.Checked Then tmrSchedule.Enabled = True Else tmrSchedule.Enabled = False

            ' Every option is enabled again, and the three quick-scan boxes follow chkWindows
            ' below.
            optC.Enabled = True
            optFull.Enabled = True
            optH.Enabled = True
            optM.Enabled = True
            optQuick.Enabled = True
            optCustom.Enabled = True
            optIntelli.Enabled = True
            ' With chkWindows checked, chkSystem and chkSystem32 stay disabled.
            If chkWindows.CheckState = CheckState.Checked Then
                chkSystem32.Enabled = False
                chkSystem.Enabled = False
                chkWindows.Enabled = True
            Else
                chkSystem32.Enabled = True
                chkSystem.Enabled = True
                chkWindows.Enabled = True
            End If


            ' cmdBrowse is enabled only for optCustom. For the other options it stays disabled
            ' from the start of the scan.
            If optCustom.Checked = True Then
                cmdBrowse.Enabled = True
            End If

            ' Neither ending branch makes the form visible again or hides n1, so a background scan
            ' ends in this handler with only the tray icon showing. The count goes to the tooltip
            ' and, with chkBP checked, to a balloon.
            n1.Text = "Found " & strCount & " matching combinations."
            If chkBP.CheckState = CheckState.Checked Then
                n1.BalloonTipText = "Found " & strCount & " matching combinations."
                n1.BalloonTipTitle = "TranscriptiScan"
                n1.ShowBalloonTip(10)
            End If
            ' strReminder is a field that receives the same formatted count shown in the tray and
            ' the status.
            strReminder = strCount
            lblStatus.Text = "Found " & strCount & " matching combinations."
            ' MM is the month and dd the day. "/" is replaced by the current culture's date
            ' separator, so the text shown here and stored below varies with culture.
            lblLast.Text = "Last Successful Scan: " & Format(Today.Date, "MM/dd/yyyy")
            ' The reminder timer runs only while the tray icon is showing.
            If n1.Visible = True Then tmrReminder.Enabled = True Else tmrReminder.Enabled = False
            ' Registry.SetValue creates the key under HKEY_CURRENT_USER if it is missing. The
            ' value is written as a string in the date format above.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "LastScan", Format(Today.Date, "MM/dd/yyyy"))

        Else
            ' With fewer than two files nothing is compared. LstFound and LstFiles stay
            ' hidden, and strCancel is set to 1.
            n1.Text = "No files found."
            ' Unlike the comparison branch, this one leaves LstDupe visible and chkALL hidden, and
            ' it does not touch tmrReminder, lblLast or the stored last-scan value.
            lblStatus.Text = "No files found."
            strCancel = 1
            ' cmdIgnore and cmdDelete stay hidden, because no comparison ran and LstFound was
            ' emptied at the start.
            cmdCancel.Visible = False
            cmdScan.Visible = True
            cmdIgnore.Visible = False
            cmdDelete.Visible = False
            ' tmrDuration stops and tmrSchedule resumes exactly as in the comparison branch, so
            ' both timers end in the same state whichever branch runs.
            tmrDuration.Enabled = False
            If chkSchedule.CheckState = CheckState.Checked Then tmrSchedule.Enabled = True Else tmrSchedule.Enabled = False

            ' The options and quick-scan boxes are enabled again with the same chkWindows rule as
            ' the comparison branch, so a new scan can be set up at once.
            optC.Enabled = True
            optFull.Enabled = True
            optH.Enabled = True
            optM.Enabled = True
            optQuick.Enabled = True
            optCustom.Enabled = True
            optIntelli.Enabled = True
            If chkWindows.CheckState = CheckState.Checked Then
                chkSystem32.Enabled = False
                chkSystem.Enabled = False
                chkWindows.Enabled = True
            Else
                chkSystem32.Enabled = True
                chkSystem.Enabled = True
                chkWindows.Enabled = True
            End If
            If optCustom.Checked = True Then
                cmdBrowse.Enabled = True
            End If

        End If

    End Sub

End Class
