Partial Public Class TranscriptiScan
    Inherits System.Windows.Forms.Form

#Region "Threads"
#Region "Timers"
#Region "Schedule Timer"

    ''' <summary>
    ''' Runs on every tmrSchedule tick and starts a scan only when the weekday, the day of the year
    ''' for a weekly schedule, and the hh:mm AM/PM time all match the settings. The scan runs on the
    ''' UI thread. It builds LstFiles from a folder walk or from process modules, compares every
    ''' ordered pair of files by their leading bytes, lists the matches in LstFound, then restores
    ''' the controls. Application.DoEvents is called throughout so the form stays responsive, which
    ''' also lets other handlers run in the middle of a scan.
    ''' </summary>
    Private Sub tmrSchedule_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSchedule.Tick
        ' ignore is "A" once an LstIgnore entry matches the path being tested, and "B" otherwise.
        ' When LstIgnore is empty it is never assigned here, and VB compares a Nothing String as
        ' equal to "", so the Not ignore = "A" tests still let the path through. Path is assigned
        ' only by the Full, Quick and Custom branches below. If more than one of them assigned it,
        ' the later branch would win, in the order Full, Quick, Custom.
        Dim ignore As String, Path As String
        ' intRead1 is the byte limit for the comparison and is set again for each side of each
        ' pair. intOther indexes LstFound in Stage C. It is never assigned before Stage C first
        ' reads it, so it starts at the Integer default of 0.
        Dim intRead1 As Integer, intOther As Integer
        ' fileA and fileB hold the full paths of the pair being compared. strKeyA holds the
        ' three-digit text of A's leading bytes. strNameA and strFolderA exist only to shorten A's
        ' path for lblStatus.
        Dim fileA, strKeyA, strNameA, strFolderA As String
        Dim folders As Object
        ' finfo is reused for every listed file. Only its Length is read, once per file, at the
        ' moment the file is added to LstFiles.
        Dim finfo As System.IO.FileInfo
        ' iv walks LstIgnore from index 0 to Count - 1 in every ignore test and is set to 0 before
        ' each test starts.
        Dim iv As Integer
        ' Several counters here are String or Object, such as strCS, strFileCount and strProgress.
        ' Arithmetic and comparisons on them rely on implicit conversion, so they must always hold
        ' numeric text.
        Dim strKeyAReady, strProgress, intRead2, strProgressOf, strProgress1, strSizeA, strPairsDone, strCS, strProgressOfs, strProgress2, strFileCount, pl4, strResults, strMBText, strGB As String
        ' strCSC counts the results added to LstFound during the comparison loop. Unlike most
        ' counters in this method it is a real Integer.
        Dim strCSC As Integer
        ' strMB carries the KB and then MB quotients while the size label is built. strWholeMB
        ' holds the integer part of the MB value as text. strSizeText keeps the "<bytes> B"
        ' subitem while a LstFiles item is removed and inserted again.
        Dim strB, strMB, strFolder, strSizeText, strWholeMB, strSizeB, fileB, strKeyB As String
        ' stkFolder is the work list for folders below the second level. Only folders for which
        ' DoFoldersExists is true are pushed. Each descent pops from it, and once the stack is
        ' empty strFolder is set to an empty string instead of a popped value.
        Dim stkFolder As New Collections.Generic.Stack(Of String)
        ' intFileA and intFileB are the LstFiles indexes of the pair being compared. For each A, B
        ' runs through every index before A moves on by one.
        Dim intFileA, intFileB As Integer
        ' strNameB and strFolderB shorten fileB's path for the status line, in the same way as the
        ' A-side variables.
        Dim strNameB, strFolderB As String
        ' Despite the prefix these three are Integers. strCount counts the processes handled,
        ' strCounter is the total from the first GetProcesses pass, and strVa is the outer index
        ' of the duplicate-module removal.
        Dim strCount, strCounter, strVa As Integer
        ' strV and strTime are "A"/"B" loop flags for the duplicate-module removal. strTimez and
        ' strTimezz hold the two LstFiles texts compared there.
        Dim strV, strTime, strTimez, strTimezz As Object
        ' strSize is the inner index of the duplicate-module removal. It is not a file size.
        Dim strSize As Integer
        ' intPERS indexes myproc2.Modules during the module listing.
        Dim intPERS As Integer
        ' intEntry is the outer LstFound index in Stage C. The entry at this index is kept while
        ' the entries that mirror it are removed.
        Dim intEntry As Integer
        ' strFirst and strSecond hold the kept entry's two paths in lower case, and strOtherFirst
        ' and strOtherSecond hold those of the entry under test. strThinDone and strOthersDone are
        ' the Stage C loop flags. strFoundText is a result's text before any "*" is added.
        Dim strFirst, strOtherSecond, strSecond, strOtherFirst, strThinDone, strOthersDone, strFoundText As Object
        ' intFound indexes LstFound while the results are checked against LstProcess.
        Dim intFound As Integer
        ' strFoundName is cut down to the bare file name of a result. strFoundFolder holds the
        ' segment being stripped on each step.
        Dim strFoundName, strFoundFolder As String
        ' intProcess indexes LstProcess while a result's file name is compared with each entry.
        Dim intProcess As Integer
        ' Takes the AM/PM designator of TimeOfDay, in the English form the times in cmboTime use,
        ' whatever the system's time format.
        strAOP = " " & TimeOfDay.ToString("tt", Globalization.CultureInfo.InvariantCulture)
        If optWeekly.Checked = True Then
            ' With optWeekly checked, the day of the year must also equal strDOY. Otherwise only
            ' the weekday test below applies.
            If Today.DayOfYear = strDOY Then
            Else
                ' A weekly schedule leaves here on any other day, before any control on the form
                ' is touched. Apart from strAOP, a tick on the wrong day changes nothing.
                Exit Sub
            End If
        End If
        ' Today.DayOfWeek numbers the days from Sunday as 0 to Saturday as 6, so strDOW has to
        ' hold the day in that numbering for this test to pass.
        If strDOW = Today.DayOfWeek Then
            ' hh is the 12-hour clock, and the ":" in a .NET date pattern is the current culture's
            ' time separator. At 21:05 this gives "09:05 PM" once strAOP, here " PM", is appended.
            strTHETIME = Format(TimeOfDay, "hh:mm") & strAOP
            ' hh always gives two digits, so "09:05 PM" is 8 characters and Right 7 gives "9:05
            ' PM", the form compared with cmboTime.Text.
            If Strings.Left(strTHETIME, 1) = "0" Then
                strTHETIME = Strings.Right(strTHETIME, 7)
            End If
            ' The match is on exact text, so the scan starts only on a tick that falls inside the
            ' chosen minute.
            If cmboTime.Text = strTHETIME Then
                ' With chkBG checked the form hides and only the tray icon n1 stays. chkBP adds a
                ' balloon tip at each stage.
                If chkBG.CheckState = CheckState.Checked Then
                    n1.Visible = True
                    Me.Visible = False
                    If chkBP.CheckState = CheckState.Checked Then
                        n1.BalloonTipText = "Running in background."
                        n1.BalloonTipTitle = "TranscriptiScan"
                        ' The argument of ShowBalloonTip is a timeout in milliseconds, and the
                        ' system applies its own limits to how long the tip is shown.
                        n1.ShowBalloonTip(10)
                    End If
                End If
                ' The option controls are locked here and unlocked only by the two closing blocks
                ' under NotFile.
                LstFound.Items.Clear()
                LstFiles.Items.Clear()
                ' While the list is being built only LstDupe is visible. LstFiles is shown again
                ' at the comparison stage, and LstFound when the results are ready.
                LstFound.Visible = False
                LstFiles.Visible = False
                LstDupe.Visible = True
                ' cmdCancel stays visible until one of the closing blocks under NotFile. The run
                ' itself only watches strCancel, which is polled throughout the listing and the
                ' comparison.
                cmdCancel.Visible = True
                cmdScan.Visible = False
                cmdIgnore.Visible = False
                cmdDelete.Visible = False
                optC.Enabled = False
                optFull.Enabled = False
                optH.Enabled = False
                optM.Enabled = False
                optQuick.Enabled = False
                optCustom.Enabled = False
                optIntelli.Enabled = False
                chkSystem32.Enabled = False
                chkSystem.Enabled = False
                chkWindows.Enabled = False
                ' chkALL stays hidden until the results are shown, when the closing block makes it
                ' visible again.
                chkALL.Visible = False
                cmdBrowse.Enabled = False
                ' During the folder walks n1.Text is rewritten after each listed file, so this
                ' text is soon replaced by the running counts.
                n1.Text = "Building file list..."
                If chkBP.CheckState = CheckState.Checked Then
                    n1.BalloonTipText = "Building file list..."
                    n1.BalloonTipTitle = "TranscriptiScan"
                    n1.ShowBalloonTip(10)
                End If
                ' lblStatus keeps this text for the whole folder walk. Only the module listing
                ' changes it before the comparison stage.
                lblStatus.Text = "Building file list..."
                LstFiles.Items.Clear()
                ' Must be cleared before any polling. The "No files found" branch at the end
                ' leaves strCancel at 1, and without this reset the next run would stop right
                ' after its first listed file.
                strCancel = 0
                ' strFileCount, strCS and strBytes start from 0 on each run. strBytes grows as
                ' files are listed and shrinks again during the module de-duplication.
                strFileCount = 0
                ' strS, strM and strH are the elapsed-time fields that tmrDuration_Tick advances,
                ' so they are zeroed before that timer is started a few lines down.
                strS = 0
                strM = 0
                strH = 0
                strCS = 0
                strBytes = 0
                strB = "B"
                ' tmrDuration is switched off again in the two closing blocks under NotFile.
                tmrDuration.Enabled = True
                ' Turned off for the length of the scan. The match above is on hours and minutes
                ' only, and the DoEvents calls below let further ticks run, so a timer left on
                ' would start this handler again inside the same minute. It is turned back on at
                ' the end only if chkSchedule is checked.
                tmrSchedule.Enabled = False
                If chkBG.CheckState = CheckState.Checked Then
                    n1.Visible = True
                    Me.Visible = False
                End If
                ' The Full scan starts at the root of drive C. Deeper levels come from the
                ' second-level loops and the stack descent.
                If optFull.Checked = True Then
                    Path = "C:\"
                End If
                ' In a Quick scan chkWindows takes precedence over chkSystem, so with both checked
                ' the walk starts at C:\Windows.
                If optQuick.Checked = True Then
                    If chkWindows.CheckState = CheckState.Checked Then
                        Path = "C:\Windows"
                    Else
                        If chkSystem.CheckState = CheckState.Checked Then
                            Path = "C:\Windows\System"
                        Else
                            ' A Quick scan with neither chkWindows nor chkSystem checked lists
                            ' only System32.
                            GoTo NotSystem
                        End If
                    End If
                End If
                ' txtDir.Text is used unchanged. A path that DirectoryExists rejects, an empty one
                ' included, gives a folder walk that lists nothing.
                If optCustom.Checked = True Then
                    Path = txtDir.Text
                End If
                ' optIntelli lists the modules of running processes at NotQuick instead of walking
                ' a folder.
                If Not optIntelli.Checked = True Then
                    ' A missing folder adds nothing. The run then reaches NotFile with an empty
                    ' list, unless a Quick scan with chkSystem32 checked adds System32 first.
                    If My.Computer.FileSystem.DirectoryExists(Path) Then
                        ' The root folder itself is tested against LstIgnore before anything is
                        ' listed. A hit here skips the whole walk of Path.
                        If Not LstIgnore.Items.Count = 0 Then
                            iv = 0
                            pl4 = "B"
                            ignore = "B"
                            ' pl4 is the loop flag of each ignore test. It stays "B" until iv
                            ' passes the last entry, so the loop visits each entry exactly once.
                            Do Until pl4 = "A"
                                ' An entry containing "*" is cut at its first "\*". The part
                                ' before it is lowercased and searched for anywhere in the
                                ' lowercased path with InStr, so "C:\Windows\Temp\*" skips
                                ' "c:\windows\temp\logs\a.txt". An entry whose "*" does not follow
                                ' a "\" is searched for whole, "*" included. An entry with no "*"
                                ' skips only a path equal to it, ignoring case. The same test
                                ' recurs below for each file and folder checked.
                                If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                    ' An entry "\*" leaves an empty prefix. InStr with an empty
                                    ' search string returns 1, so such an entry matches every path
                                    ' and every file.
                                    If InStr(LCase(Path), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                    Else
                                        ignore = "A"
                                    End If
                                Else
                                    ' With an entry "C:\Temp", only the path "c:\temp" itself
                                    ' matches. "c:\temp\a.txt" does not, because this branch
                                    ' compares whole strings.
                                    If Not LCase(Path) = LCase(LstIgnore.Items(iv).Text) Then
                                    Else
                                        ignore = "A"
                                    End If
                                End If
                                ' The loop visits every entry even after a hit, and once ignore is
                                ' "A" no later entry sets it back. iv returns to 0 so the next
                                ' test starts from the first entry.
                                iv = iv + 1
                                If iv >= LstIgnore.Items.Count Then
                                    iv = 0
                                    pl4 = "A"
                                End If
                                ' DoEvents runs after each entry, so a long ignore list slows the
                                ' test for every file but keeps the form painting.
                                Application.DoEvents()
                            Loop
                        End If
                        ' When the root matched, the walk of Path is skipped entirely. A Quick
                        ' scan with chkSystem32 checked still goes on to System32 afterward.
                        If Not ignore = "A" Then
                            folders = My.Computer.FileSystem.GetDirectories(Path)
                            ' IsFolderInUse gates only the root's own files. The subfolder walk
                            ' further down runs whatever it returns.
                            If Not IsFolderInUse(Path) Then
                                If DoFilesExists(Path) Then
                                    ' My.Computer.FileSystem.GetFiles searches only the top level
                                    ' by default and returns full paths. That is why deeper files
                                    ' need the explicit loops that follow.
                                    For Each File As String In My.Computer.FileSystem.GetFiles(Path)
                                        ' ignore is reset to "B" for each file, so a hit on an
                                        ' earlier file does not carry over to this one.
                                        iv = 0
                                        pl4 = "B"
                                        ignore = "B"
                                        If Not LstIgnore.Items.Count = 0 Then
                                            Do Until pl4 = "A"
                                                If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                    If InStr(LCase(File), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                    Else
                                                        ignore = "A"
                                                    End If
                                                Else
                                                    If Not LCase(File) = LCase(LstIgnore.Items(iv).Text) Then
                                                    Else
                                                        ignore = "A"
                                                    End If
                                                End If
                                                iv = iv + 1
                                                If iv >= LstIgnore.Items.Count Then
                                                    iv = 0
                                                    pl4 = "A"
                                                End If
                                                Application.DoEvents()
                                            Loop
                                        End If
                                        ' A file is listed only when no ignore entry matched and
                                        ' IsFileInUse returns False. The item's Text is the full
                                        ' path, which the comparison later passes to ReadAllBytes.
                                        If Not ignore = "A" Then
                                            If IsFileInUse(File) = False Then
                                                LstFiles.Items.Add(File)
                                                ' The "#" pattern only adds group separators, so
                                                ' 1234 becomes "1,234". strFileCount is a String and keeps
                                                ' the formatted text.
                                                strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                lblFiles.Text = "Total Files: " & strFileCount
                                                ' The size is read at the moment the file is listed.
                                                ' The comparison stage reads the sizes of fileA and
                                                ' fileB from disk again.
                                                finfo = My.Computer.FileSystem.GetFileInfo(File)
                                                ' Subitem 1 holds the size as "<bytes> B". The
                                                ' comparison stage reads it back into strSizeText when it
                                                ' reinserts an item.
                                                LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                                ' strBytes is one running total across every walk of
                                                ' this run, and it is not reset between the first
                                                ' root and System32.
                                                strBytes = Int(strBytes) + finfo.Length
                                                ' Bytes become MB in two steps, truncating the KB
                                                ' value in between. 5,000,000 B / 1024 = 4882.8125;
                                                ' Int gives 4882; 4882 / 1024 = 4.767...; Split on
                                                ' "." keeps "4". The GB figure divides that whole MB
                                                ' value again, so 4 MB shows as 0 GB.
                                                strMB = Int(strBytes) / 1024
                                                strMB = Int(strMB) / 1024
                                                strWholeMB = Split(strMB, ".")(0)
                                                strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                ' A pattern made only of "#" prints nothing for
                                                ' zero, so without this a total under 1 MB would
                                                ' leave the label blank.
                                                If strMBText = "" Then
                                                    strMBText = 0
                                                End If
                                                ' strGB is derived from the already truncated MB
                                                ' figure. 2,047 MB / 1024 = 1.999..., Split keeps
                                                ' "1", and the label reads 1 GB.
                                                strGB = Int(strWholeMB) / 1024
                                                lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                                ' Split on ":" takes the text after "Total Size:",
                                                ' which holds no other colon.
                                                n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
                                                ' Leaving here skips both closing blocks under
                                                ' NotFile, so the option controls stay disabled and
                                                ' tmrSchedule stays off after the return. The same
                                                ' holds for every strCancel exit below.
                                                If strCancel = 1 Then
                                                    Exit Sub
                                                End If
                                            End If
                                        End If
                                        ' DoEvents runs for every file, listed or not. strCancel,
                                        ' however, is polled only after a file has been added.
                                        Application.DoEvents()
                                    Next
                                End If
                            End If
                            ' The walk has a fixed shape rather than recursion: the files of Path,
                            ' the files of each first-level folder and of each second-level
                            ' folder, then the Do While below descends further from each
                            ' second-level folder.
                            If DoFoldersExists(Path) Then
                                ' The ignore result for a first-level folder decides only whether
                                ' its own files are listed, because the second-level loop below
                                ' sits outside that test. With an exact entry "C:\Foo", the files
                                ' in C:\Foo are skipped, but those in C:\Foo\Bar are still tested
                                ' one by one.
                                For Each Directory As String In My.Computer.FileSystem.GetDirectories(Path)
                                    iv = 0
                                    pl4 = "B"
                                    ignore = "B"
                                    If Not LstIgnore.Items.Count = 0 Then
                                        Do Until pl4 = "A"
                                            If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                If InStr(LCase(Directory), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                Else
                                                    ignore = "A"
                                                End If
                                            Else
                                                If Not LCase(Directory) = LCase(LstIgnore.Items(iv).Text) Then
                                                Else
                                                    ignore = "A"
                                                End If
                                            End If
                                            iv = iv + 1
                                            If iv >= LstIgnore.Items.Count Then
                                                iv = 0
                                                pl4 = "A"
                                            End If
                                            Application.DoEvents()
                                        Loop
                                    End If
                                    If Not ignore = "A" Then
                                        ' For first-level folders IsFolderInUse is also checked
                                        ' only before their own files are listed.
                                        If Not IsFolderInUse(Directory) Then
                                            If DoFilesExists(Directory) Then
                                                ' GetFiles again lists only the folder's own files.
                                                ' Deeper files come from the second-level loop and
                                                ' the descent.
                                                For Each File4 As String In My.Computer.FileSystem.GetFiles(Directory)
                                                    iv = 0
                                                    pl4 = "B"
                                                    ignore = "B"
                                                    If Not LstIgnore.Items.Count = 0 Then
                                                        Do Until pl4 = "A"
                                                            If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                                If InStr(LCase(File4), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                                Else
                                                                    ignore = "A"
                                                                End If
                                                            Else
                                                                If Not LCase(File4) = LCase(LstIgnore.Items(iv).Text) Then
                                                                Else
                                                                    ignore = "A"
                                                                End If
                                                            End If
                                                            iv = iv + 1
                                                            If iv >= LstIgnore.Items.Count Then
                                                                iv = 0
                                                                pl4 = "A"
                                                            End If
                                                            Application.DoEvents()
                                                        Loop
                                                    End If
                                                    ' AndAlso means IsFileInUse is called only for files
                                                    ' that no ignore entry matched. The nested Ifs in
                                                    ' the other walks give the same order.
                                                    If Not ignore = "A" AndAlso IsFileInUse(File4) = False Then
                                                        LstFiles.Items.Add(File4)
                                                        strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                        lblFiles.Text = "Total Files: " & strFileCount
                                                        finfo = My.Computer.FileSystem.GetFileInfo(File4)
                                                        LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                                        strBytes = Int(strBytes) + finfo.Length
                                                        strMB = Int(strBytes) / 1024
                                                        strMB = Int(strMB) / 1024
                                                        strWholeMB = Split(strMB, ".")(0)
                                                        strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                        If strMBText = "" Then
                                                            strMBText = 0
                                                        End If
                                                        strGB = Int(strWholeMB) / 1024
                                                        lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                                        n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
                                                        If strCancel = 1 Then
                                                            Exit Sub
                                                        End If
                                                    End If
                                                    Application.DoEvents()
                                                Next
                                            End If
                                        End If
                                    End If
                                    ' Second-level folders are visited for every first-level
                                    ' folder that has subfolders, whether or not that first-level
                                    ' folder was ignored.
                                    If DoFoldersExists(Directory) Then
                                        ' File2 holds a folder path here, despite its name.
                                        For Each File2 As String In My.Computer.FileSystem.GetDirectories(Directory)
                                            iv = 0
                                            pl4 = "B"
                                            ignore = "B"
                                            If Not LstIgnore.Items.Count = 0 Then
                                                Do Until pl4 = "A"
                                                    If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                        If InStr(LCase(File2), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                        Else
                                                            ignore = "A"
                                                        End If
                                                    Else
                                                        If Not LCase(File2) = LCase(LstIgnore.Items(iv).Text) Then
                                                        Else
                                                            ignore = "A"
                                                        End If
                                                    End If
                                                    iv = iv + 1
                                                    If iv >= LstIgnore.Items.Count Then
                                                        iv = 0
                                                        pl4 = "A"
                                                    End If
                                                    Application.DoEvents()
                                                Loop
                                            End If
                                            If Not ignore = "A" Then
                                                ' A second-level folder's own files are listed only
                                                ' if it passed the ignore test and IsFolderInUse
                                                ' returned False for it.
                                                If Not IsFolderInUse(File2) Then
                                                    If DoFilesExists(File2) Then
                                                        For Each File3 As String In My.Computer.FileSystem.GetFiles(File2)
                                                            iv = 0
                                                            pl4 = "B"
                                                            ignore = "B"
                                                            If Not LstIgnore.Items.Count = 0 Then
                                                                Do Until pl4 = "A"
                                                                    If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                                        If InStr(LCase(File3), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                                        Else
                                                                            ignore = "A"
                                                                        End If
                                                                    Else
                                                                        If Not LCase(File3) = LCase(LstIgnore.Items(iv).Text) Then
                                                                        Else
                                                                            ignore = "A"
                                                                        End If
                                                                    End If
                                                                    iv = iv + 1
                                                                    If iv >= LstIgnore.Items.Count Then
                                                                        iv = 0
                                                                        pl4 = "A"
                                                                    End If
                                                                    Application.DoEvents()
                                                                Loop
                                                            End If
                                                            If Not ignore = "A" Then
                                                                If IsFileInUse(File3) = False Then
                                                                    LstFiles.Items.Add(File3)
                                                                    strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                    lblFiles.Text = "Total Files: " & strFileCount
                                                                    finfo = My.Computer.FileSystem.GetFileInfo(File3)
                                                                    LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                                                    strBytes = Int(strBytes) + finfo.Length
                                                                    strMB = Int(strBytes) / 1024
                                                                    strMB = Int(strMB) / 1024
                                                                    strWholeMB = Split(strMB, ".")(0)
                                                                    strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                    If strMBText = "" Then
                                                                        strMBText = 0
                                                                    End If
                                                                    strGB = Int(strWholeMB) / 1024
                                                                    lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                                                    n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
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
                                            ' The descent starts from File2 whatever its ignore
                                            ' result was. Each file found during the descent is
                                            ' tested against LstIgnore on its own.
                                            strFolder = File2
                                            ' Each subfolder listed in this loop that has subfolders
                                            ' of its own is kept on stkFolder, and the next pass
                                            ' goes on from the last one kept. The loop ends when
                                            ' none is left.
                                            Do While DoFoldersExists(strFolder)
                                                ' On each pass the files of the current strFolder
                                                ' are listed first, then its immediate subfolders
                                                ' are handled below.
                                                If DoFilesExists(strFolder) Then
                                                    For Each File5 As String In My.Computer.FileSystem.GetFiles(strFolder)
                                                        iv = 0
                                                        pl4 = "B"
                                                        ignore = "B"
                                                        If Not LstIgnore.Items.Count = 0 Then
                                                            Do Until pl4 = "A"
                                                                If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                                    If InStr(LCase(File5), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                                    Else
                                                                        ignore = "A"
                                                                    End If
                                                                Else
                                                                    If Not LCase(File5) = LCase(LstIgnore.Items(iv).Text) Then
                                                                    Else
                                                                        ignore = "A"
                                                                    End If
                                                                End If
                                                                iv = iv + 1
                                                                If iv >= LstIgnore.Items.Count Then
                                                                    iv = 0
                                                                    pl4 = "A"
                                                                End If
                                                                Application.DoEvents()
                                                            Loop
                                                        End If
                                                        If Not ignore = "A" Then
                                                            If IsFileInUse(File5) = False Then
                                                                LstFiles.Items.Add(File5)
                                                                strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                lblFiles.Text = "Total Files: " & strFileCount
                                                                finfo = My.Computer.FileSystem.GetFileInfo(File5)
                                                                LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                                                strBytes = Int(strBytes) + finfo.Length
                                                                strMB = Int(strBytes) / 1024
                                                                strMB = Int(strMB) / 1024
                                                                strWholeMB = Split(strMB, ".")(0)
                                                                strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                If strMBText = "" Then
                                                                    strMBText = 0
                                                                End If
                                                                strGB = Int(strWholeMB) / 1024
                                                                lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                                                n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
                                                                If strCancel = 1 Then
                                                                    Exit Sub
                                                                End If
                                                            End If
                                                        End If
                                                        Application.DoEvents()
                                                    Next
                                                End If
                                                ' The subfolders of strFolder are handled only when
                                                ' IsFolderInUse returns False for it. Otherwise
                                                ' nothing more is taken from strFolder, and the next
                                                ' folder is popped.
                                                If IsFolderInUse(strFolder) = False Then
                                                    If DoFoldersExists(strFolder) Then
                                                        ' File6 holds a folder path one level below
                                                        ' strFolder. Its own files are listed inside this
                                                        ' loop.
                                                        For Each File6 As String In My.Computer.FileSystem.GetDirectories(strFolder)
                                                            iv = 0
                                                            pl4 = "B"
                                                            ignore = "B"
                                                            If Not LstIgnore.Items.Count = 0 Then
                                                                Do Until pl4 = "A"
                                                                    If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                                        If InStr(LCase(File6), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                                        Else
                                                                            ignore = "A"
                                                                        End If
                                                                    Else
                                                                        If Not LCase(File6) = LCase(LstIgnore.Items(iv).Text) Then
                                                                        Else
                                                                            ignore = "A"
                                                                        End If
                                                                    End If
                                                                    iv = iv + 1
                                                                    If iv >= LstIgnore.Items.Count Then
                                                                        iv = 0
                                                                        pl4 = "A"
                                                                    End If
                                                                    Application.DoEvents()
                                                                Loop
                                                            End If
                                                            ' A matching ignore entry keeps only File6's own
                                                            ' files out. The push at the end of this loop body
                                                            ' still happens, so its subfolders are visited on a
                                                            ' later pass.
                                                            If Not ignore = "A" Then
                                                                If DoFilesExists(File6) Then
                                                                    For Each File7 As String In My.Computer.FileSystem.GetFiles(File6)
                                                                        iv = 0
                                                                        pl4 = "B"
                                                                        ignore = "B"
                                                                        If Not LstIgnore.Items.Count = 0 Then
                                                                            Do Until pl4 = "A"
                                                                                If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                                                    If InStr(LCase(File7), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                                                    Else
                                                                                        ignore = "A"
                                                                                    End If
                                                                                Else
                                                                                    If Not LCase(File7) = LCase(LstIgnore.Items(iv).Text) Then
                                                                                    Else
                                                                                        ignore = "A"
                                                                                    End If
                                                                                End If
                                                                                iv = iv + 1
                                                                                If iv >= LstIgnore.Items.Count Then
                                                                                    iv = 0
                                                                                    pl4 = "A"
                                                                                End If
                                                                                Application.DoEvents()
                                                                            Loop
                                                                        End If
                                                                        If Not ignore = "A" Then
                                                                            If IsFileInUse(File7) = False Then
                                                                                LstFiles.Items.Add(File7)
                                                                                strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                                lblFiles.Text = "Total Files: " & strFileCount
                                                                                finfo = My.Computer.FileSystem.GetFileInfo(File7)
                                                                                LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                                                                strBytes = Int(strBytes) + finfo.Length
                                                                                strMB = Int(strBytes) / 1024
                                                                                strMB = Int(strMB) / 1024
                                                                                strWholeMB = Split(strMB, ".")(0)
                                                                                strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                                If strMBText = "" Then
                                                                                    strMBText = 0
                                                                                End If
                                                                                strGB = Int(strWholeMB) / 1024
                                                                                lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                                                                n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
                                                                                If strCancel = 1 Then
                                                                                    Exit Sub
                                                                                End If
                                                                            End If
                                                                        End If
                                                                        Application.DoEvents()
                                                                    Next
                                                                End If
                                                            End If
                                                            ' Only folders that have subfolders are pushed. A
                                                            ' leaf folder's files were already listed just
                                                            ' above, so it needs no later pass.
                                                            If DoFoldersExists(File6) Then stkFolder.Push(File6)
                                                            Application.DoEvents()
                                                        Next
                                                    Else
                                                        If DoFilesExists(strFolder) Then
                                                            For Each File7 As String In My.Computer.FileSystem.GetFiles(strFolder)
                                                                iv = 0
                                                                pl4 = "B"
                                                                ignore = "B"
                                                                If Not LstIgnore.Items.Count = 0 Then
                                                                    Do Until pl4 = "A"
                                                                        If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                                            If InStr(LCase(File7), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                                            Else
                                                                                ignore = "A"
                                                                            End If
                                                                        Else
                                                                            If Not LCase(File7) = LCase(LstIgnore.Items(iv).Text) Then
                                                                            Else
                                                                                ignore = "A"
                                                                            End If
                                                                        End If
                                                                        iv = iv + 1
                                                                        If iv >= LstIgnore.Items.Count Then
                                                                            iv = 0
                                                                            pl4 = "A"
                                                                        End If
                                                                        Application.DoEvents()
                                                                    Loop
                                                                End If
                                                                If Not ignore = "A" Then
                                                                    If IsFileInUse(File7) = False Then
                                                                        LstFiles.Items.Add(File7)
                                                                        strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                        lblFiles.Text = "Total Files: " & strFileCount
                                                                        finfo = My.Computer.FileSystem.GetFileInfo(File7)
                                                                        LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                                                        strBytes = Int(strBytes) + finfo.Length
                                                                        strMB = Int(strBytes) / 1024
                                                                        strMB = Int(strMB) / 1024
                                                                        strWholeMB = Split(strMB, ".")(0)
                                                                        strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                        If strMBText = "" Then
                                                                            strMBText = 0
                                                                        End If
                                                                        strGB = Int(strWholeMB) / 1024
                                                                        lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                                                        n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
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
                                                ' The stack is last in, first out, so the folder
                                                ' pushed last is walked next. If X and then Y were
                                                ' pushed, Y is taken first, and any subfolders
                                                ' pushed while walking Y come out before X. With the
                                                ' stack empty, strFolder becomes an empty string.
                                                If stkFolder.Count <> 0 Then strFolder = stkFolder.Pop() Else strFolder = ""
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
                    ' After the folder walk, a Quick scan with chkSystem32 checked also adds
                    ' System32 at NotSystem. Any other folder scan goes straight to the
                    ' comparison.
                    If optQuick.Checked = True Then
                        If chkSystem32.CheckState = CheckState.Checked Then
                        Else
                            GoTo NotFile
                        End If
                    Else
                        GoTo NotFile
                    End If
                Else
                    ' optIntelli skips both folder walks and goes straight to the module listing.
                    GoTo NotQuick
                End If
' Reached from two places: directly when a Quick scan has neither chkWindows nor chkSystem
' checked, and after the folder walk when chkSystem32 is checked.
NotSystem:
                ' Path is replaced by the fixed System32 path, and the same ignore test used for
                ' the first root decides whether anything under it is listed.
                Path = "C:\Windows\System32"
                ' With an entry "C:\Windows\*", the lowercased prefix "c:\windows" is found inside
                ' "c:\windows\system32", so the whole System32 walk is skipped.
                iv = 0
                pl4 = "B"
                ignore = "B"
                If Not LstIgnore.Items.Count = 0 Then
                    Do Until pl4 = "A"
                        If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                            If InStr(LCase(Path), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                            Else
                                ignore = "A"
                            End If
                        Else
                            If Not LCase(Path) = LCase(LstIgnore.Items(iv).Text) Then
                            Else
                                ignore = "A"
                            End If
                        End If
                        iv = iv + 1
                        If iv >= LstIgnore.Items.Count Then
                            iv = 0
                            pl4 = "A"
                        End If
                        Application.DoEvents()
                    Loop
                End If
                ' The System32 listing follows the same fixed shape as the folder walk above,
                ' including the descent through the subfolders kept on stkFolder.
                If Not ignore = "A" Then
                    folders = My.Computer.FileSystem.GetDirectories(Path)
                    If DoFilesExists(Path) Then
                        ' File3 here runs over the top-level files of System32 only.
                        For Each File3 As String In My.Computer.FileSystem.GetFiles(Path)
                            iv = 0
                            pl4 = "B"
                            ignore = "B"
                            If Not LstIgnore.Items.Count = 0 Then
                                Do Until pl4 = "A"
                                    If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                        If InStr(LCase(File3), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                        Else
                                            ignore = "A"
                                        End If
                                    Else
                                        If Not LCase(File3) = LCase(LstIgnore.Items(iv).Text) Then
                                        Else
                                            ignore = "A"
                                        End If
                                    End If
                                    iv = iv + 1
                                    If iv >= LstIgnore.Items.Count Then
                                        iv = 0
                                        pl4 = "A"
                                    End If
                                    Application.DoEvents()
                                Loop
                            End If
                            If Not ignore = "A" Then
                                ' The same rule as in the first walk applies: a file is listed
                                ' only if no ignore entry matched and IsFileInUse returns False.
                                If Not IsFileInUse(File3) Then
                                    LstFiles.Items.Add(File3)
                                    strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                    lblFiles.Text = "Total Files: " & strFileCount
                                    finfo = My.Computer.FileSystem.GetFileInfo(File3)
                                    LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                    strBytes = Int(strBytes) + finfo.Length
                                    strMB = Int(strBytes) / 1024
                                    strMB = Int(strMB) / 1024
                                    strWholeMB = Split(strMB, ".")(0)
                                    strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                    If strMBText = "" Then
                                        strMBText = 0
                                    End If
                                    strGB = Int(strWholeMB) / 1024
                                    lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                    n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
                                    If strCancel = 1 Then
                                        Exit Sub
                                    End If
                                End If
                            End If
                            Application.DoEvents()
                        Next
                    End If
                    If DoFoldersExists(Path) Then
                        ' These are the first-level folders of System32. As in the first walk, a
                        ' folder's ignore result gates only its own files.
                        For Each Directory As String In My.Computer.FileSystem.GetDirectories(Path)
                            iv = 0
                            pl4 = "B"
                            ignore = "B"
                            If Not LstIgnore.Items.Count = 0 Then
                                Do Until pl4 = "A"
                                    If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                        If InStr(LCase(Directory), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                        Else
                                            ignore = "A"
                                        End If
                                    Else
                                        If Not LCase(Directory) = LCase(LstIgnore.Items(iv).Text) Then
                                        Else
                                            ignore = "A"
                                        End If
                                    End If
                                    iv = iv + 1
                                    If iv >= LstIgnore.Items.Count Then
                                        iv = 0
                                        pl4 = "A"
                                    End If
                                    Application.DoEvents()
                                Loop
                            End If
                            ' The second-level loop further down runs whether or not Directory
                            ' matched an ignore entry.
                            If Not ignore = "A" Then
                                If DoFilesExists(Directory) Then
                                    For Each File3 As String In My.Computer.FileSystem.GetFiles(Directory)
                                        iv = 0
                                        pl4 = "B"
                                        ignore = "B"
                                        If Not LstIgnore.Items.Count = 0 Then
                                            Do Until pl4 = "A"
                                                If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                    If InStr(LCase(File3), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                    Else
                                                        ignore = "A"
                                                    End If
                                                Else
                                                    If Not LCase(File3) = LCase(LstIgnore.Items(iv).Text) Then
                                                    Else
                                                        ignore = "A"
                                                    End If
                                                End If
                                                iv = iv + 1
                                                If iv >= LstIgnore.Items.Count Then
                                                    iv = 0
                                                    pl4 = "A"
                                                End If
                                                Application.DoEvents()
                                            Loop
                                        End If
                                        If Not ignore = "A" Then
                                            If Not IsFileInUse(File3) Then
                                                LstFiles.Items.Add(File3)
                                                strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                lblFiles.Text = "Total Files: " & strFileCount
                                                finfo = My.Computer.FileSystem.GetFileInfo(File3)
                                                LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                                strBytes = Int(strBytes) + finfo.Length
                                                strMB = Int(strBytes) / 1024
                                                strMB = Int(strMB) / 1024
                                                strWholeMB = Split(strMB, ".")(0)
                                                strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                If strMBText = "" Then
                                                    strMBText = 0
                                                End If
                                                strGB = Int(strWholeMB) / 1024
                                                lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                                n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
                                                If strCancel = 1 Then
                                                    Exit Sub
                                                End If
                                            End If
                                        End If
                                        Application.DoEvents()
                                    Next
                                End If
                            End If
                            ' Directory2 runs over the second-level folders under System32, each
                            ' tested against LstIgnore on its own.
                            If DoFoldersExists(Directory) Then
                                For Each Directory2 As String In My.Computer.FileSystem.GetDirectories(Directory)
                                    iv = 0
                                    pl4 = "B"
                                    ignore = "B"
                                    If Not LstIgnore.Items.Count = 0 Then
                                        Do Until pl4 = "A"
                                            If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                If InStr(LCase(Directory2), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                Else
                                                    ignore = "A"
                                                End If
                                            Else
                                                If Not LCase(Directory2) = LCase(LstIgnore.Items(iv).Text) Then
                                                Else
                                                    ignore = "A"
                                                End If
                                            End If
                                            iv = iv + 1
                                            If iv >= LstIgnore.Items.Count Then
                                                iv = 0
                                                pl4 = "A"
                                            End If
                                            Application.DoEvents()
                                        Loop
                                    End If
                                    If Not ignore = "A" Then
                                        If DoFilesExists(Directory2) Then
                                            For Each File4 As String In My.Computer.FileSystem.GetFiles(Directory2)
                                                ' Here IsFileInUse is tested before the ignore test
                                                ' and again after it, so a file in use is passed
                                                ' over before LstIgnore is scanned for it.
                                                If Not IsFileInUse(File4) Then
                                                    iv = 0
                                                    pl4 = "B"
                                                    ignore = "B"
                                                    If Not LstIgnore.Items.Count = 0 Then
                                                        Do Until pl4 = "A"
                                                            If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                                If InStr(LCase(File4), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                                Else
                                                                    ignore = "A"
                                                                End If
                                                            Else
                                                                If Not LCase(File4) = LCase(LstIgnore.Items(iv).Text) Then
                                                                Else
                                                                    ignore = "A"
                                                                End If
                                                            End If
                                                            iv = iv + 1
                                                            If iv >= LstIgnore.Items.Count Then
                                                                iv = 0
                                                                pl4 = "A"
                                                            End If
                                                            Application.DoEvents()
                                                        Loop
                                                    End If
                                                    If Not ignore = "A" Then
                                                        If Not IsFileInUse(File4) Then
                                                            LstFiles.Items.Add(File4)
                                                            strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                            lblFiles.Text = "Total Files: " & strFileCount
                                                            finfo = My.Computer.FileSystem.GetFileInfo(File4)
                                                            LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                                            strBytes = Int(strBytes) + finfo.Length
                                                            strMB = Int(strBytes) / 1024
                                                            strMB = Int(strMB) / 1024
                                                            strWholeMB = Split(strMB, ".")(0)
                                                            strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                            If strMBText = "" Then
                                                                strMBText = 0
                                                            End If
                                                            strGB = Int(strWholeMB) / 1024
                                                            lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                                            n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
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
                                    ' As in the first walk, the descent starts from Directory2
                                    ' whatever its ignore result was.
                                    strFolder = Directory2
                                    ' This is the same stack-driven descent as in the first walk,
                                    ' sharing stkFolder and strFolder with it.
                                    Do While DoFoldersExists(strFolder)
                                        If DoFilesExists(strFolder) Then
                                            For Each File2 As String In My.Computer.FileSystem.GetFiles(strFolder)
                                                iv = 0
                                                pl4 = "B"
                                                ignore = "B"
                                                If Not LstIgnore.Items.Count = 0 Then
                                                    Do Until pl4 = "A"
                                                        If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                            If InStr(LCase(File2), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                            Else
                                                                ignore = "A"
                                                            End If
                                                        Else
                                                            If Not LCase(File2) = LCase(LstIgnore.Items(iv).Text) Then
                                                            Else
                                                                ignore = "A"
                                                            End If
                                                        End If
                                                        iv = iv + 1
                                                        If iv >= LstIgnore.Items.Count Then
                                                            iv = 0
                                                            pl4 = "A"
                                                        End If
                                                        Application.DoEvents()
                                                    Loop
                                                End If
                                                If Not ignore = "A" Then
                                                    If IsFileInUse(File2) = False Then
                                                        LstFiles.Items.Add(File2)
                                                        strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                        lblFiles.Text = "Total Files: " & strFileCount
                                                        finfo = My.Computer.FileSystem.GetFileInfo(File2)
                                                        LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                                        strBytes = Int(strBytes) + finfo.Length
                                                        strMB = Int(strBytes) / 1024
                                                        strMB = Int(strMB) / 1024
                                                        strWholeMB = Split(strMB, ".")(0)
                                                        strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                        If strMBText = "" Then
                                                            strMBText = 0
                                                        End If
                                                        strGB = Int(strWholeMB) / 1024
                                                        lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                                        n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
                                                        If strCancel = 1 Then
                                                            Exit Sub
                                                        End If
                                                    End If
                                                End If
                                                Application.DoEvents()
                                            Next
                                        End If
                                        ' File7 holds a folder path one level below strFolder.
                                        If DoFoldersExists(strFolder) Then
                                            For Each File7 As String In My.Computer.FileSystem.GetDirectories(strFolder)
                                                iv = 0
                                                pl4 = "B"
                                                ignore = "B"
                                                If Not LstIgnore.Items.Count = 0 Then
                                                    Do Until pl4 = "A"
                                                        If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                            If InStr(LCase(File7), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                            Else
                                                                ignore = "A"
                                                            End If
                                                        Else
                                                            If Not LCase(File7) = LCase(LstIgnore.Items(iv).Text) Then
                                                            Else
                                                                ignore = "A"
                                                            End If
                                                        End If
                                                        iv = iv + 1
                                                        If iv >= LstIgnore.Items.Count Then
                                                            iv = 0
                                                            pl4 = "A"
                                                        End If
                                                        Application.DoEvents()
                                                    Loop
                                                End If
                                                If Not ignore = "A" Then
                                                    If DoFilesExists(File7) Then
                                                        For Each File8 As String In My.Computer.FileSystem.GetFiles(File7)
                                                            iv = 0
                                                            pl4 = "B"
                                                            ignore = "B"
                                                            If Not LstIgnore.Items.Count = 0 Then
                                                                Do Until pl4 = "A"
                                                                    If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                                        If InStr(LCase(File8), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                                        Else
                                                                            ignore = "A"
                                                                        End If
                                                                    Else
                                                                        If Not LCase(File8) = LCase(LstIgnore.Items(iv).Text) Then
                                                                        Else
                                                                            ignore = "A"
                                                                        End If
                                                                    End If
                                                                    iv = iv + 1
                                                                    If iv >= LstIgnore.Items.Count Then
                                                                        iv = 0
                                                                        pl4 = "A"
                                                                    End If
                                                                    Application.DoEvents()
                                                                Loop
                                                            End If
                                                            If Not ignore = "A" Then
                                                                If IsFileInUse(File8) = False Then
                                                                    LstFiles.Items.Add(File8)
                                                                    strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                    lblFiles.Text = "Total Files: " & strFileCount
                                                                    finfo = My.Computer.FileSystem.GetFileInfo(File8)
                                                                    LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                                                    strBytes = Int(strBytes) + finfo.Length
                                                                    strMB = Int(strBytes) / 1024
                                                                    strMB = Int(strMB) / 1024
                                                                    strWholeMB = Split(strMB, ".")(0)
                                                                    strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                                    If strMBText = "" Then
                                                                        strMBText = 0
                                                                    End If
                                                                    strGB = Int(strWholeMB) / 1024
                                                                    lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                                                    n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
                                                                    If strCancel = 1 Then
                                                                        Exit Sub
                                                                    End If
                                                                End If
                                                            End If
                                                            Application.DoEvents()
                                                        Next
                                                    End If
                                                End If
                                                ' As with File6 above, a subfolder with subfolders
                                                ' is kept for a later pass.
                                                If DoFoldersExists(File7) Then stkFolder.Push(File7)
                                                Application.DoEvents()
                                            Next
                                        Else
                                            If DoFilesExists(strFolder) Then
                                                For Each File8 As String In My.Computer.FileSystem.GetFiles(strFolder)
                                                    iv = 0
                                                    pl4 = "B"
                                                    ignore = "B"
                                                    If Not LstIgnore.Items.Count = 0 Then
                                                        Do Until pl4 = "A"
                                                            If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                                                If InStr(LCase(File8), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                                                Else
                                                                    ignore = "A"
                                                                End If
                                                            Else
                                                                If Not LCase(File8) = LCase(LstIgnore.Items(iv).Text) Then
                                                                Else
                                                                    ignore = "A"
                                                                End If
                                                            End If
                                                            iv = iv + 1
                                                            If iv >= LstIgnore.Items.Count Then
                                                                iv = 0
                                                                pl4 = "A"
                                                            End If
                                                            Application.DoEvents()
                                                        Loop
                                                    End If
                                                    If Not ignore = "A" Then
                                                        If IsFileInUse(File8) = False Then
                                                            LstFiles.Items.Add(File8)
                                                            strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                                            lblFiles.Text = "Total Files: " & strFileCount
                                                            finfo = My.Computer.FileSystem.GetFileInfo(File8)
                                                            LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                                            strBytes = Int(strBytes) + finfo.Length
                                                            strMB = Int(strBytes) / 1024
                                                            strMB = Int(strMB) / 1024
                                                            strWholeMB = Split(strMB, ".")(0)
                                                            strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                                            If strMBText = "" Then
                                                                strMBText = 0
                                                            End If
                                                            strGB = Int(strWholeMB) / 1024
                                                            lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                                            n1.Text = "Building..." & vbNewLine & "Files: " & strFileCount & vbNewLine & "Size:" & Split(lblSize.Text, ":")(1)
                                                            If strCancel = 1 Then
                                                                Exit Sub
                                                            End If
                                                        End If
                                                    End If
                                                    Application.DoEvents()
                                                Next
                                            End If
                                        End If
                                        ' This is the same last-in, first-out pop as in the first
                                        ' walk, with the empty string once nothing is left.
                                        If stkFolder.Count <> 0 Then strFolder = stkFolder.Pop() Else strFolder = ""
                                        Application.DoEvents()
                                    Loop
                                    Application.DoEvents()
                                Next
                            End If
                            Application.DoEvents()
                        Next
                    End If
                End If
                ' Folder scans skip the module listing and its de-duplication.
                GoTo NotFile
' NotQuick is reached only from the optIntelli branch. After the module listing, control falls
' through the de-duplication into NotFile.
NotQuick:
                ' strCount counts the processes handled and strCounter their total, both for the
                ' status text only.
                strCount = 0
                strCounter = 0
                ' The total comes from a separate GetProcesses call, so it only feeds the "x of y"
                ' status text and may differ from the set walked below.
                For Each myproc As Process In System.Diagnostics.Process.GetProcesses
                    strCounter = strCounter + 1
                    Application.DoEvents()
                Next
                ' n1.Text keeps this text for the whole module listing. Unlike in the folder
                ' walks, it is not rewritten for each listed file.
                n1.Text = "Building..." & vbNewLine & "Retrieving modules from " & strCounter & " processes"
                If chkBP.CheckState = CheckState.Checked Then
                    n1.BalloonTipText = "Building..." & vbNewLine & "Retrieving modules from " & strCounter & " processes"
                    n1.BalloonTipTitle = "TranscriptiScan"
                    n1.ShowBalloonTip(10)
                End If
                ' The status starts at 1 of the total, and the loop below rewrites it after each
                ' process.
                lblStatus.Text = "Building file list... Retrieving modules (1/" & strCounter & ")"
                ' From here until the Sub returns, any run-time error continues with the next
                ' statement. That covers Process.Modules of processes whose modules cannot be
                ' read, the rest of the module loop, the de-duplication, and the whole comparison
                ' and results stage. Folder scans reach NotFile without passing here, so their
                ' comparison stage runs with no error handler.
                On Error Resume Next
                For Each myproc2 As Process In System.Diagnostics.Process.GetProcesses
                    ' Processes that report no modules add nothing, but strCount still counts them
                    ' further down, so the status can reach the full total.
                    If Not myproc2.Modules.Count = 0 Then
                        ' The same module path appears once for every process that loads it, which
                        ' is why the list is de-duplicated after this loop.
                        For intPERS = 0 To myproc2.Modules.Count - 1
                            ' For modules, IsFileInUse is checked before the ignore list is
                            ' scanned, the reverse of most of the folder walks.
                            If IsFileInUse(myproc2.Modules(intPERS).FileName) = False Then
                                iv = 0
                                pl4 = "B"
                                ignore = "B"
                                If Not LstIgnore.Items.Count = 0 Then
                                    Do Until pl4 = "A"
                                        If InStr(LstIgnore.Items(iv).Text, "*") > 0 Then
                                            ' This is the same prefix test as in the folder walks,
                                            ' applied to the module's full path.
                                            If InStr(LCase(myproc2.Modules(intPERS).FileName), Split(LCase(LstIgnore.Items(iv).Text), "\*")(0)) = 0 Then
                                            Else
                                                ignore = "A"
                                            End If
                                        Else
                                            If Not LCase(myproc2.Modules(intPERS).FileName) = LCase(LstIgnore.Items(iv).Text) Then
                                            Else
                                                ignore = "A"
                                            End If
                                        End If
                                        iv = iv + 1
                                        If iv >= LstIgnore.Items.Count Then
                                            iv = 0
                                            pl4 = "A"
                                        End If
                                        Application.DoEvents()
                                    Loop
                                End If
                                If Not ignore = "A" Then
                                    ' The module's path becomes the item text, and its size
                                    ' subitem follows in the same "<bytes> B" form that the folder
                                    ' walks use, so the comparison stage treats both lists alike.
                                    LstFiles.Items.Add(myproc2.Modules(intPERS).FileName)
                                    strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                    lblFiles.Text = "Total Files: " & strFileCount
                                    ' The Length added here is subtracted again for each copy
                                    ' removed below, so after the de-duplication the size label
                                    ' counts each path once.
                                    finfo = My.Computer.FileSystem.GetFileInfo(myproc2.Modules(intPERS).FileName)
                                    LstFiles.Items(LstFiles.Items.Count - 1).SubItems.Add(finfo.Length & " B")
                                    strBytes = Int(strBytes) + finfo.Length
                                    strMB = Int(strBytes) / 1024
                                    strMB = Int(strMB) / 1024
                                    strWholeMB = Split(strMB, ".")(0)
                                    strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                    If strMBText = "" Then
                                        strMBText = 0
                                    End If
                                    strGB = Int(strWholeMB) / 1024
                                    ' The size and count labels are updated for every listed
                                    ' module, but n1.Text is not.
                                    lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                End If
                            End If
                            ' strCancel is polled after every module, including modules left out
                            ' by IsFileInUse or the ignore list.
                            If strCancel = 1 Then
                                Exit Sub
                            End If
                            Application.DoEvents()
                        Next
                    End If
                    ' strCancel is polled again after each process, so a process with no modules
                    ' can still end the run.
                    If strCancel = 1 Then
                        Exit Sub
                    End If
                    ' Counts the processes handled, for the status line; strCounter from above is
                    ' the denominator.
                    strCount = strCount + 1
                    ' strCount runs from 1 upward, so the status reads, for example, "(37 of
                    ' 120)".
                    lblStatus.Text = "Building file list... Retrieving modules (" & strCount & " of " & strCounter & ")"
                    Application.DoEvents()
                Next
                ' Runs only for the module list. The entry at strVa is compared with every other
                ' entry, ignoring case, and each copy found is removed.
                lblStatus.Text = "Removing duplicate modules..."
                ' strV ends the outer loop, while strVa and strSize both start at the first item.
                ' With an empty list, the indexing errors are skipped by On Error Resume Next.
                ' strSize and strVa then reach the Count of 0 on their first step, both loops end,
                ' and the run reaches NotFile.
                strV = "B"
                strVa = 0
                strSize = 0
                Do Until strV = "A"
                    ' strTimez is read once per outer pass, before any removal moves items.
                    strTimez = LstFiles.Items(strVa).Text
                    strTime = "B"
                    ' The inner loop walks every index of LstFiles for each outer entry, so this
                    ' stage does on the order of n*n comparisons: 500 module entries make about
                    ' 250,000.
                    Do Until strTime = "A"
                        strTimezz = LstFiles.Items(strSize).Text
                        ' Skips comparing the entry with itself.
                        If Not strVa = strSize Then
                            ' LCase makes "C:\Windows\System32\KERNEL32.DLL" and
                            ' "c:\windows\system32\kernel32.dll" count as the same entry.
                            If LCase(strTimezz) = LCase(strTimez) Then
                                ' The label shows the count before the copy is removed. It is
                                ' refreshed again after the inner loop ends.
                                strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                                lblFiles.Text = "Total Files: " & strFileCount
                                finfo = My.Computer.FileSystem.GetFileInfo(strTimezz)
                                ' The size of the copy is re-read from disk and subtracted, so
                                ' strBytes matches what is left in LstFiles.
                                strBytes = Int(strBytes) - finfo.Length
                                strMB = Int(strBytes) / 1024
                                strMB = Int(strMB) / 1024
                                strWholeMB = Split(strMB, ".")(0)
                                strMBText = Format(Int(strWholeMB), "###,###,###,###,###,###,###,###,###,###,###,###")
                                If strMBText = "" Then
                                    strMBText = 0
                                End If
                                strGB = Int(strWholeMB) / 1024
                                lblSize.Text = "Total Size: " & strMBText & " MB (" & Split(strGB, ".")(0) & " GB)"
                                ' Remove shifts every later item down one index, which is what the
                                ' step back on the next line makes up for.
                                LstFiles.Items(strSize).Remove()
                                ' Stepping back one cancels the increment below, so the item that
                                ' slid into the removed slot is checked too.
                                strSize = strSize - 1
                            End If
                        End If
                        ' At the end of the list strSize wraps to 0 for the next outer entry, and
                        ' strTime ends the inner loop.
                        strSize = strSize + 1
                        If strSize >= LstFiles.Items.Count Then
                            strSize = 0
                            strTime = "A"
                        End If
                        Application.DoEvents()
                        ' Cancelling here leaves LstFiles only partly de-duplicated, and the
                        ' closing blocks under NotFile do not run.
                        If strCancel = 1 Then
                            Exit Sub
                        End If
                        Application.DoEvents()
                    Loop
                    ' The file count label is refreshed after each outer entry, once its copies
                    ' are gone.
                    strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                    lblFiles.Text = "Total Files: " & strFileCount
                    ' strVa moves to the next entry, and the end test below compares it with the
                    ' Count left after removals.
                    strVa = strVa + 1
                    ' Count shrinks as copies are removed, so the end test reads it fresh on each
                    ' pass.
                    If strVa >= LstFiles.Items.Count Then
                        strVa = 0
                        Exit Do
                    End If
                    Application.DoEvents()
                    If strCancel = 1 Then
                        Exit Sub
                    End If
                Loop
' Folder scans jump to NotFile directly. The module path falls through from the de-duplication
' above.
NotFile:
                ' A comparison needs at least two files, so a list with exactly one file also
                ' takes the "No files found" branch.
                If LstFiles.Items.Count >= 2 Then
                    ' LstFiles replaces LstDupe on screen for the comparison stage.
                    LstFiles.Visible = True
                    LstDupe.Visible = False
                    ' The pair state starts with the first item paired with itself. The same-path
                    ' check at the top of the loop moves B off it on the first pass.
                    strCS = 0
                    intFileA = 0
                    intFileB = 0
                    strKeyB = ""
                    strKeyA = ""
                    strPairsDone = "B"
                    ' pBar1 restarts at 0 for this run, before its Maximum is set for the new file
                    ' count.
                    pBar1.Value = 0
                    strCSC = 0
                    strKeyAReady = "B"
                    strPairsDone = "B"
                    strFileCount = Format(LstFiles.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                    lblFiles.Text = "Total Files: " & strFileCount
                    ' Maximum is the number of ordered pairs without self-pairs, n*n - n; for
                    ' example, 4 files give 12. With distinct paths the loop below runs n*(n-1)+1
                    ' times, because the last file is also paired with itself once. The cap before
                    ' each increment keeps Value at Maximum, and the Completed text shows strCS -
                    ' 1, so it ends at 12 of 12.
                    pBar1.Maximum = Math.Min(CLng(LstFiles.Items.Count) * LstFiles.Items.Count - LstFiles.Items.Count, Integer.MaxValue)
                    n1.Text = "Scan in progress..."
                    ' Each pass compares one ordered pair (intFileA, intFileB) and then advances
                    ' B. A advances once B wraps, and strPairsDone turns "A" after the last A's
                    ' row.
                    Do Until strPairsDone = "A"
                        ' Both texts are read from the list on every pass, after any Remove and
                        ' Insert from the previous pass.
                        fileA = LstFiles.Items(intFileA).Text
                        fileB = LstFiles.Items(intFileB).Text
                        ' When A and B name the same path, B moves one step on so a file is not
                        ' compared with itself. If B is already the last item it stays put; with
                        ' distinct paths that happens only when A is also the last item. That
                        ' self-pair is compared, and the fileA = fileB test below keeps it out of
                        ' the results.
                        If LstFiles.Items(intFileA).Text = LstFiles.Items(intFileB).Text Then
                            If Not intFileB = LstFiles.Items.Count - 1 Then
                                intFileB = intFileB + 1
                                fileA = LstFiles.Items(intFileA).Text
                                fileB = LstFiles.Items(intFileB).Text
                                If intFileB = LstFiles.Items.Count Then
                                    strKeyAReady = "B"
                                    intFileB = 0
                                    intFileA = intFileA + 1
                                    If intFileA = LstFiles.Items.Count Then
                                        strPairsDone = "A"
                                        intFileA = 0
                                    End If
                                End If
                            End If
                        End If
                        strNameA = fileA
                        ' strNameA and strNameB are cut down to short names for the status line only. The
                        ' comparison uses fileA and fileB in full.
                        strFolderA = Replace(strNameA, "C:\", "")
                        strNameA = strFolderA
                        ' InStr's position is used as a Boolean: any nonzero position continues
                        ' the loop, and 0 ends it once no "\" is left.
                        Do While InStr(strNameA, "\")
                            strFolderA = Split(strNameA, "\")(0)
                            ' Start 1 with Count 1 removes only the first occurrence of the
                            ' segment. For "b\ab\x.txt" the segment is "b", so this gives
                            ' "ab\x.txt" and then "x.txt". Replacing every "b\" at once would give
                            ' "ax.txt".
                            strNameA = Replace(strNameA, strFolderA & "\", "", 1, 1)
                            Application.DoEvents()
                        Loop
                        strNameB = fileB
                        strFolderB = Replace(strNameB, "C:\", "")
                        strNameB = strFolderB
                        Do While InStr(strNameB, "\")
                            strFolderB = Split(strNameB, "\")(0)
                            strNameB = Replace(strNameB, strFolderB & "\", "", 1, 1)
                            Application.DoEvents()
                        Loop
                        ' Both files are looked up on every pass, even when A's text is reused,
                        ' because optC takes its limits from these lengths.
                        Dim finfoA As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(fileA)
                        strSizeA = finfoA.Length
                        Dim finfoB As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(fileB)
                        strSizeB = finfoB.Length
                        ' strProgressOf is the same n*n - n as pBar1.Maximum. It is recomputed
                        ' after the comparison for the progress label.
                        strProgressOf = CLng(LstFiles.Items.Count) * LstFiles.Items.Count - LstFiles.Items.Count
                        ' Sample size in bytes: 1000 for optM, 10000 for optH, and the whole file
                        ' for optC. In the sampled modes, two files at least that long that share
                        ' their first intRead1 bytes count as a match, whatever their total
                        ' length.
                        If optM.Checked = True Then
                            intRead1 = 1000
                        End If
                        If optH.Checked = True Then
                            intRead1 = 10000
                        End If
                        If optC.Checked = True Then
                            ' finfoA.Length is a Long and is stored in the Integer intRead1. A
                            ' file longer than Integer.MaxValue bytes raises OverflowException at
                            ' this assignment.
                            intRead1 = finfoA.Length
                        End If
                        ' strProgress counts A's bytes as they go into strKeyA. It is reset on
                        ' every pass but only matters when A is read again.
                        strProgress = 0
                        ' strKeyA is kept for later B files only when the read below stops at the
                        ' limit and sets strKeyAReady to "A". A file no longer than intRead1 never sets
                        ' strKeyAReady, so it is read again for every pair. With optC that applies to every
                        ' file, because the limit equals the file's own length. strKeyAReady goes back to
                        ' "B" whenever intFileA moves on.
                        If Not strKeyAReady = "A" Then
                            strKeyA = ""
                            ' ReadAllBytes loads the whole file into memory in every mode.
                            ' intRead1 only limits how many of its bytes go into strKeyA.
                            Dim MyFileA As Byte() = My.Computer.FileSystem.ReadAllBytes(fileA)
                            ' Each byte is appended as its decimal text in three digits, so
                            ' bytes 7, 200, 13 become "007200013". The B side below is built the same
                            ' way, and the two strings are compared as text at the match test.
                            For Each Byte_ As Byte In MyFileA
                                ' Format with "000" pads to three digits, so byte 5 gives "005"
                                ' and 255 gives "255". Each byte therefore adds exactly three
                                ' characters, and texts built from the same number of bytes have
                                ' the same length.
                                Dim StrCode As String = Format(Byte_, "000")
                                If strProgress < intRead1 Then
                                    strKeyA = strKeyA & StrCode
                                    strProgress = strProgress + 1
                                    ' Cancellation is checked for each byte taken into strKeyA, so
                                    ' a large file can be interrupted partway through.
                                    If strCancel = 1 Then
                                        Exit Sub
                                    End If
                                Else
                                    strKeyAReady = "A"
                                    Exit For
                                End If
                                ' DoEvents runs once per byte added to the comparison text, and
                                ' strCancel is polled on the same pass.
                                Application.DoEvents()
                            Next
                        End If
                        ' strKeyB is rebuilt for every pair. Only the A side can be reused across
                        ' a row.
                        strKeyB = "" 'buffer vars
                        ' intRead2 is declared as String and counts B's bytes through implicit
                        ' conversion.
                        intRead2 = 0
                        ' The limit is set again for file B because optC uses each file's own
                        ' length.
                        If optM.Checked = True Then
                            intRead1 = 1000
                        End If
                        If optH.Checked = True Then
                            intRead1 = 10000
                        End If
                        If optC.Checked = True Then
                            intRead1 = finfoB.Length
                        End If
                        ' Names longer than 14 characters are cut to their first 7 plus "...", so
                        ' "installation.log" shows as "install...".
                        If Len(strNameA) > 14 Then
                            strNameA = Strings.Left(strNameA, 7) & "..."
                        End If
                        If Len(strNameB) > 14 Then
                            strNameB = Strings.Left(strNameB, 7) & "..."
                        End If
                        ' The shortened names are for display only, and lblStatus changes on every
                        ' pair.
                        lblStatus.Text = "Stage B: Comparing " & strNameA & " -> " & strNameB
                        ' ReadAllBytes loads all of fileB into memory on every pass, even when
                        ' only its first 1,000 or 10,000 bytes are used.
                        Dim MyFile As Byte() = My.Computer.FileSystem.ReadAllBytes(fileB)
                        For Each Byte_ As Byte In MyFile
                            Dim StrCode As String = Format(Byte_, "000")
                            ' The B side stops at the same count, so both strings cover at most
                            ' intRead1 bytes.
                            If intRead2 < intRead1 Then
                                strKeyB = strKeyB & StrCode
                                intRead2 = intRead2 + 1
                                If strCancel = 1 Then
                                    Exit Sub
                                End If
                            Else
                                Exit For
                            End If
                            Application.DoEvents()
                        Next
                        ' strCS counts every compared pair, including the final self-pair, which
                        ' is why the label subtracts one.
                        strCS = strCS + 1
                        If pBar1.Value < pBar1.Maximum Then
                            pBar1.Value = pBar1.Value + 1
                        End If
                        strProgressOf = CLng(LstFiles.Items.Count) * LstFiles.Items.Count - LstFiles.Items.Count
                        ' With 4 files and strCS = 5, strProgressOfs is "12", strProgress2 is "4",
                        ' and the label reads "Completed: 4 of 12 combinations."
                        strProgressOfs = Format(Int(strProgressOf), "###,###,###,###,###,###,###,###,###,###,###,###")
                        strProgress1 = strCS - 1
                        strProgress2 = Format(Int(strProgress1), "###,###,###,###,###,###,###,###,###,###,###,###")
                        If strProgress2 = "" Then
                            strProgress2 = 0
                        End If
                        lblProgress.Text = "Completed: " & strProgress2 & " of " & strProgressOfs & " combinations."
                        ' This reads as (Not strKeyA = "") Or (strKeyB = ""), because = binds
                        ' tighter than Not and Not tighter than Or. It passes when A's text is
                        ' non-empty or B's is empty. Two zero-length files give "" and "", so they
                        ' pass here and match on the next line.
                        If Not strKeyA = "" Or strKeyB = "" Then
                            ' A match means the two digit strings are equal, so both sides read
                            ' the same number of bytes with the same values. With optM, a
                            ' 1,500-byte file and a 4,000-byte file that share their first 1,000
                            ' bytes match. With optC their lengths already make the strings
                            ' differ.
                            If strKeyA = strKeyB Then
                                ' Keeps a path from being listed as a match of itself, which the
                                ' self-pair at the end of the loop would otherwise produce.
                                If Not fileA = fileB Then
                                    ' Every ordered pair is tested, so two identical files are
                                    ' added twice, once as A,B and once as B,A. Stage C removes
                                    ' the mirrored entry.
                                    LstFound.Items.Add(fileA, 1)
                                    ' Subitem 1 holds fileB, and Stage C reads it back when
                                    ' thinning mirrored entries.
                                    LstFound.Items(LstFound.Items.Count - 1).SubItems.Add(fileB)
                                    ' Results start out checked.
                                    LstFound.Items(LstFound.Items.Count - 1).Checked = True
                                    ' Remove and Insert drop the subitems, so the size text is
                                    ' saved in strSizeText and added back. The item goes back in at the
                                    ' same index with image 0.
                                    strSizeText = LstFiles.Items(intFileA).SubItems(1).Text
                                    ' Inserting at the same index keeps the list order, so
                                    ' intFileA and intFileB still refer to the same paths after
                                    ' the swap.
                                    LstFiles.Items(intFileA).Remove()
                                    LstFiles.Items.Insert(intFileA, fileA, 0)
                                    LstFiles.Items(intFileA).SubItems.Add(strSizeText)
                                    ' strCSC counts only pairs that were actually added to
                                    ' LstFound.
                                    strCSC = strCSC + 1
                                End If
                            End If
                        End If
                        intFileB = intFileB + 1
                        ' End of the row for file A. B wraps to 0, strKeyAReady returns to "B" so the next
                        ' A is read fresh, and the loop ends after the last A.
                        If intFileB = LstFiles.Items.Count Then
                            ' At the end of A's row the same reinsertion runs again for A, whether
                            ' or not it had a match, so each file that completes its row ends with
                            ' image 0.
                            strSizeText = LstFiles.Items(intFileA).SubItems(1).Text
                            LstFiles.Items(intFileA).Remove()
                            LstFiles.Items.Insert(intFileA, fileA, 0)
                            LstFiles.Items(intFileA).SubItems.Add(strSizeText)
                            strKeyAReady = "B"
                            intFileB = 0
                            ' When A moves on, the next pass starts the new row with B at 0, and
                            ' the self-pair check moves B off A's own index.
                            intFileA = intFileA + 1
                            If intFileA = LstFiles.Items.Count Then
                                strPairsDone = "A"
                                intFileA = 0
                            End If
                        End If
                        ' Besides the per-byte checks, cancellation is polled once for each pair.
                        If strCancel = 1 Then
                            Exit Sub
                        End If
                        Application.DoEvents()
                    Loop
                    ' The comparison is finished here, and the status text changes for the results
                    ' stage.
                    lblStatus.Text = "Stage C: Parsing results..."
                    ' With no results, both Stage C and the "*" marking are skipped.
                    If LstFound.Items.Count = 0 Then
                    Else
                        ' Stage C thins the list. For entry intEntry, any entry intOther is removed if its
                        ' second path equals intEntry's first path or its first path equals intEntry's second
                        ' path. Example: three identical files A, B, C give six entries A>B, A>C,
                        ' B>A, B>C, C>A, C>B, and the pass leaves A>B and A>C.
                        strThinDone = "B"
                        ' intEntry starts at the first result, and that entry is always kept.
                        intEntry = 0
                        Do Until strThinDone = "A"
                            ' strFirst and strSecond are read once per outer pass, before any removal in the
                            ' inner loop shifts the indexes.
                            strFirst = LCase(LstFound.Items(intEntry).Text)
                            strSecond = LCase(LstFound.Items(intEntry).SubItems(1).Text)
                            ' strOthersDone is reset for each kept entry, so the inner loop scans
                            ' the whole list again.
                            strOthersDone = "B"
                            Do Until strOthersDone = "A"
                                ' intOther is a local Integer, so the first inner pass starts at 0.
                                ' Each pass sets it back to 0 when it reaches the end of the list.
                                strOtherSecond = LCase(LstFound.Items(intOther).SubItems(1).Text)
                                strOtherFirst = LCase(LstFound.Items(intOther).Text)
                                ' Both comparisons use lower case. An entry removes itself only if
                                ' its two paths are equal ignoring case, since comparing it with
                                ' itself sets strFirst against its own second path.
                                If strFirst = strOtherSecond Or strSecond = strOtherFirst Then
                                    ' Remove shifts later entries down one index, which the two
                                    ' steps back below allow for.
                                    LstFound.Items(intOther).Remove()
                                    ' When the removed entry was at index 0, intOther is not
                                    ' stepped back, so the entry that slides into slot 0 is not
                                    ' examined on this pass.
                                    If Not intOther = 0 Then
                                        intOther = intOther - 1
                                    End If
                                    ' intEntry is stepped back on every removal. When the removed
                                    ' entry sat before it, this keeps the index on the same entry.
                                    ' When it sat after it, the next outer pass revisits an
                                    ' earlier entry, which only repeats checks on a list that has
                                    ' since shrunk.
                                    If Not intEntry = 0 Then
                                        intEntry = intEntry - 1
                                    End If
                                End If
                                intOther = intOther + 1
                                If intOther >= LstFound.Items.Count Then
                                    strOthersDone = "A"
                                    intOther = 0
                                End If
                                Application.DoEvents()
                            Loop
                            ' intEntry moves on, and the end test compares it with the Count left
                            ' after this pass's removals.
                            intEntry = intEntry + 1
                            If intEntry >= LstFound.Items.Count Then
                                strThinDone = "A"
                                intEntry = 0
                            End If
                            Application.DoEvents()
                        Loop
                        ' Stage C never removes the entry at intEntry itself, so a non-empty list
                        ' stays non-empty, but the Count is tested again here.
                        If LstFound.Items.Count = 0 Then
                        Else
                            ' Prefixes "*" to the first path of each result whose file name
                            ' matches an entry in LstProcess.
                            For intFound = 0 To LstFound.Items.Count - 1
                                ' strFoundText keeps the text from before the inner loop, so several
                                ' matching LstProcess entries still give a single leading "*".
                                strFoundText = LstFound.Items(intFound).Text
                                ' The entries that tmrProcess_Tick adds hold a process name plus
                                ' ".exe". A result is therefore starred when its file name equals
                                ' a running process's executable name.
                                For intProcess = 0 To LstProcess.Items.Count - 1
                                    ' Folder segments are stripped one at a time, as for strNameA
                                    ' above, before the name is compared with the LstProcess
                                    ' entry, ignoring case.
                                    strFoundName = Replace(LstFound.Items(intFound).Text, "C:\", "")
                                    Do While InStr(strFoundName, "\")
                                        strFoundFolder = Split(strFoundName, "\")(0)
                                        strFoundName = Replace(strFoundName, strFoundFolder & "\", "", 1, 1)
                                        Application.DoEvents()
                                    Loop
                                    ' The file name and the LstProcess text are compared ignoring
                                    ' case.
                                    If LCase(strFoundName) = LCase(LstProcess.Items(intProcess).Text) Then
                                        LstFound.Items(intFound).Text = "*" & strFoundText
                                    End If
                                    Application.DoEvents()
                                Next
                                Application.DoEvents()
                            Next
                        End If
                    End If
                    ' LstFound and chkALL are shown, and LstFiles is hidden again for the results.
                    chkALL.Visible = True
                    LstFound.Visible = True
                    LstFiles.Visible = False
                    strResults = Format(LstFound.Items.Count, "###,###,###,###,###,###,###,###,###,###,###,###")
                    ' Zero formats to an empty string with this pattern, so it is replaced by 0
                    ' for the messages below.
                    If strResults = "" Then
                        strResults = 0
                    End If
                    ' cmdIgnore and cmdDelete come back only when results are shown. The
                    ' fewer-than-two branch keeps them hidden.
                    cmdScan.Visible = True
                    cmdCancel.Visible = False
                    cmdIgnore.Visible = True
                    cmdDelete.Visible = True
                    ' tmrDuration stops here, so lblDuration keeps the last time it showed.
                    tmrDuration.Enabled = False
                    ' The schedule timer, turned off when the scan started, resumes only if
                    ' chkSchedule is checked.
                    If chkSchedule.CheckState = CheckState.Checked Then
                        tmrSchedule.Enabled = True
                    Else
                        tmrSchedule.Enabled = False
                    End If
                    ' The option controls locked at the start are unlocked again here.
                    optC.Enabled = True
                    optFull.Enabled = True
                    optH.Enabled = True
                    optM.Enabled = True
                    optQuick.Enabled = True
                    optCustom.Enabled = True
                    optIntelli.Enabled = True
                    ' This follows the Quick scan's precedence: while chkWindows is checked,
                    ' chkSystem32 and chkSystem stay disabled.
                    If chkWindows.CheckState = CheckState.Checked Then
                        chkSystem32.Enabled = False
                        chkSystem.Enabled = False
                        chkWindows.Enabled = True
                    Else
                        chkSystem32.Enabled = True
                        chkSystem.Enabled = True
                        chkWindows.Enabled = True
                    End If
                    ' cmdBrowse is enabled only for a Custom scan, the only option that reads
                    ' txtDir.
                    If optCustom.Checked = True Then
                        cmdBrowse.Enabled = True
                    End If
                    ' n1.Text and lblStatus both show the number of results left after Stage C.
                    n1.Text = "Found " & strResults & " matching combinations."
                    If chkBP.CheckState = CheckState.Checked Then
                        n1.BalloonTipText = "Found " & strResults & " matching combinations."
                        n1.BalloonTipTitle = "TranscriptiScan"
                        n1.ShowBalloonTip(10)
                    End If
                    ' strReminder receives the formatted text, such as "1,204", not a number.
                    strReminder = strResults
                    lblStatus.Text = "Found " & strResults & " matching combinations."
                    ' In a .NET date pattern "/" stands for the current culture's date separator,
                    ' so the text is not always slash-separated.
                    lblLast.Text = "Last Successful Scan: " & Format(Today.Date, "MM/dd/yyyy")
                    ' tmrReminder runs only while the tray icon n1 is shown, as it is after chkBG
                    ' hid the form.
                    If n1.Visible = True Then
                        tmrReminder.Enabled = True
                    Else
                        tmrReminder.Enabled = False
                    End If
                    ' Written only here, after a run that compared at least two files. A run that
                    ' ends in the fewer-than-two branch or through strCancel leaves LastScan as it
                    ' was.
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "LastScan", Format(Today.Date, "MM/dd/yyyy"))
                Else
                    ' Reached when fewer than two files were listed, including the case where an
                    ' empty folder walk jumped straight to NotFile.
                    n1.Text = "No files found."
                    lblStatus.Text = "No files found."
                    strCancel = 1
                    cmdCancel.Visible = False
                    cmdScan.Visible = True
                    cmdIgnore.Visible = False
                    cmdDelete.Visible = False
                    tmrDuration.Enabled = False
                    ' The same timer rule applies as after a completed scan: tmrSchedule resumes
                    ' only if chkSchedule is checked.
                    If chkSchedule.CheckState = CheckState.Checked Then
                        tmrSchedule.Enabled = True
                    Else
                        tmrSchedule.Enabled = False
                    End If
                    ' The controls are unlocked here as in the other closing block, so a run that
                    ' lists fewer than two files still leaves the form usable.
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
            End If
        End If
    End Sub
#End Region
#Region "Duration Timer"
    ' Counts the scan's running time in strS, strM and strH and shows it as hh:mm:ss.
    Private Sub tmrDuration_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDuration.Tick
        ' Each tick adds one to strS, and the display treats each tick as one second.
        strS = strS + 1
        ' Both statements after Then belong to the single-line If, so the minute advances only
        ' when the seconds reach 60. For example, 00:00:59 becomes 00:01:00.
        If strS = 60 Then strS = 0 : strM = strM + 1
        ' Hours have no upper wrap, so after 99 the hour field grows to three digits.
        If strM = 60 Then strM = 0 : strH = strH + 1
        ' "00" pads each part to two digits, so 5 seconds shows as "05".
        lblDuration.Text = Format(Int(strH), "00") & ":" & Format(Int(strM), "00") & ":" & Format(Int(strS), "00")
    End Sub
#End Region
#Region "Process Timer"
    ' Adds each running process that LstProcess does not list yet, in the columns Load uses. A
    ' process whose main module can't be read is skipped.
    Private Sub tmrProcess_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrProcess.Tick
        ' Every tick lists all running processes again and compares each one's Id with every
        ' LstProcess row, so the work grows with processes times rows.
        For Each MyProcess As Process In System.Diagnostics.Process.GetProcesses
            ' strListed turns "A" as soon as any row carries this process's Id.
            Dim strListed As String = "B"
            For Each MyItem As ListViewItem In LstProcess.Items
                ' Subitem 1 holds the Id as text, so CStr puts the process Id in the same form
                ' before the comparison. Rows are only ever added here, so a process that has
                ' exited keeps its row.
                If MyItem.SubItems(1).Text = CStr(MyProcess.Id) Then strListed = "A"
            Next
            If strListed <> "A" Then
                ' MainModule throws for processes whose main module cannot be read. The empty
                ' Catch drops them, and since they are never listed they are tried again on every
                ' tick.
                Try
                    ' MainModule is read before any Add, so a failure leaves no half-filled row
                    ' behind.
                    Dim strRoot As String = MyProcess.MainModule.FileName
                    ' The row text is the process name plus ".exe", which the results stage
                    ' compares with file names to add its "*" mark.
                    LstProcess.Items.Add(MyProcess.ProcessName & ".exe")
                    ' Subitem 1 is the Id used by the "already listed" test above.
                    LstProcess.Items(LstProcess.Items.Count - 1).SubItems.Add(MyProcess.Id)
                    ' Subitem 2 holds the full path of the process's main module.
                    LstProcess.Items(LstProcess.Items.Count - 1).SubItems.Add(strRoot)
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub
#End Region
#End Region
#End Region
End Class
