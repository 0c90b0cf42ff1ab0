' Restores the scanner window's saved options from the per-user TranscriptiScan registry key when
' the form loads, then keeps that key current as the schedule, daily/weekly and background-scan
' controls are clicked. Load first waits on the EULA form, then reads each setting as a "0"/"1"
' string and sets the matching controls, fills the process list, and reads the exclusion list from
' a file beside the executable. The schedule handler writes Schedule, TOD, DOY and DOW, which Load
' reads back on the next start to rebuild the schedule label and restart tmrSchedule. Daily and
' Weekly are written as a pair by their own click handlers, and Load reads them before it builds
' the label.
Partial Public Class TranscriptiScan
    Inherits System.Windows.Forms.Form

    Private Sub TranscriptiScan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form stays invisible until the license step below finishes and the saved settings
        ' are applied.
        Me.Opacity = 0
        ' An absent EULA value reads as the default empty string, so a first run shows the EULA
        ' just as a stored "1" does; any other stored value skips it.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "EULA", "") = "" Or My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "EULA", "") = "1" Then
            EULA.Visible = True
            ' Pumps the message loop so the EULA form stays responsive; Load does not continue
            ' until EULA.Visible becomes False.
            Do Until EULA.Visible = False
                Application.DoEvents()
            Loop
        End If
        ' Defaults used when no schedule is saved; the TOD read further down overwrites the time
        ' when that value exists.
        cmboTime.Text = "1:00 AM"
        strMII = 0
        'Load Registry Data
        txtDir.Text = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "CustomFolder", "")
        ' An empty CustomFolder falls back to the root of drive C.
        If txtDir.Text = "" Then
            txtDir.Text = "C:\"
        End If
        ' Each scan-type value is "0" or "1", and a "1" checks its option and unchecks the other
        ' three. The lines run in the order Custom, SystemFolders, LocalDisk, IntelliScan, so if
        ' several are stored as "1" the last one wins. Any other value leaves the designer state.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Custom", "") = "0" Then OptCustom.Checked = False
        ' Only the Custom choice enables the folder Browse button.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Custom", "") = "1" Then OptFull.Checked = False : OptQuick.Checked = False : optIntelli.Checked = False : OptCustom.Checked = True : cmdBrowse.Enabled = True
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "LastScan", "") = "" Then
            lblLast.Text = "Last Successful Scan: Never"
        Else
            lblLast.Text = "Last Successful Scan: " & My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "LastScan", "")
        End If
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "SystemFolders", "") = "0" Then OptQuick.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "SystemFolders", "") = "1" Then OptQuick.Checked = True : OptFull.Checked = False : optIntelli.Checked = False : OptCustom.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "LocalDisk", "") = "0" Then OptFull.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "LocalDisk", "") = "1" Then OptFull.Checked = True : OptQuick.Checked = False : optIntelli.Checked = False : OptCustom.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "IntelliScan", "") = "0" Then optIntelli.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "IntelliScan", "") = "1" Then optIntelli.Checked = True : OptFull.Checked = False : OptQuick.Checked = False : OptCustom.Checked = False
        ' Checking Windows disables the System and System32 boxes, so those two are only editable
        ' while Windows is unchecked.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Windows", "") = "0" Then chkWindows.CheckState = CheckState.Unchecked
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Windows", "") = "1" Then chkWindows.CheckState = CheckState.Checked : chkSystem.Enabled = False : chkSystem32.Enabled = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System", "") = "0" Then chkSystem.CheckState = CheckState.Unchecked
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System", "") = "1" Then chkSystem.CheckState = CheckState.Checked
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System32", "") = "0" Then chkSystem32.CheckState = CheckState.Unchecked
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "System32", "") = "1" Then chkSystem32.CheckState = CheckState.Checked
        ' Scope values are read in the order "10,000", "All", "1000", so if several are "1" the
        ' optM choice, set last, wins.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "10,000", "") = "0" Then optH.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "10,000", "") = "1" Then optM.Checked = False : optH.Checked = True : optC.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "All", "") = "0" Then optC.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "All", "") = "1" Then optM.Checked = False : optH.Checked = False : optC.Checked = True
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "1000", "") = "0" Then optM.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "1000", "") = "1" Then optM.Checked = True : optH.Checked = False : optC.Checked = False
        ' Only the unchecked state is restored for Startup; a stored "1" leaves the designer
        ' state.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Startup", "") = "0" Then chkStartup.CheckState = CheckState.Unchecked
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "ScanInBackground", "") = "0" Then chkBG.CheckState = CheckState.Unchecked
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "ScanInBackground", "") = "1" Then chkBG.CheckState = CheckState.Checked
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "BalloonTips", "") = "0" Then chkBP.CheckState = CheckState.Unchecked
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "BalloonTips", "") = "1" Then chkBP.CheckState = CheckState.Checked
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Daily", "") = "0" Then optDaily.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Daily", "") = "1" Then optDaily.Checked = True : optWeekly.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Weekly", "") = "0" Then optWeekly.Checked = False
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Weekly", "") = "1" Then optDaily.Checked = False : optWeekly.Checked = True
        ' With scheduling off, the day and time controls stay editable so a new schedule can be
        ' picked.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Schedule", "") = "0" Then
            tmrSchedule.Enabled = False : chkSchedule.CheckState = CheckState.Unchecked
            optDaily.Enabled = True : optWeekly.Enabled = True : cmboTime.Enabled = True
        End If

        ' With scheduling on, the controls are locked to the saved choice and the timer is
        ' started. DOY, DOW and TOD are only read when present; otherwise the values already held
        ' are kept.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Schedule", "") = "1" Then
            tmrSchedule.Enabled = True : chkSchedule.CheckState = CheckState.Checked
            optDaily.Enabled = False : optWeekly.Enabled = False : cmboTime.Enabled = False
            Dim strDay As String
            If DoesKeyExists("HKEY_CURRENT_USER\Software\TranscriptiScan", "DOY") Then strDOY = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "DOY", "")
            If DoesKeyExists("HKEY_CURRENT_USER\Software\TranscriptiScan", "DOW") Then strDOW = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "DOW", "")
            If DoesKeyExists("HKEY_CURRENT_USER\Software\TranscriptiScan", "TOD") Then cmboTime.Text = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "TOD", "")
            ' DOW follows the DayOfWeek numbering, where 0 is Sunday, and 7 is also mapped to
            ' Sunday. For example a stored "3" gives "Wednesday". Without a stored value, today's
            ' weekday is used.
            If strDOW <> "" Then
                If strDOW = 1 Then strDay = "Monday"
                If strDOW = 2 Then strDay = "Tuesday"
                If strDOW = 3 Then strDay = "Wednesday"
                If strDOW = 4 Then strDay = "Thursday"
                If strDOW = 5 Then strDay = "Friday"
                If strDOW = 6 Then strDay = "Saturday"
                If strDOW = 0 Or strDOW = 7 Then strDay = "Sunday"
            Else
                strDOW = Today.DayOfWeek
                If strDOW = 1 Then strDay = "Monday"
                If strDOW = 2 Then strDay = "Tuesday"
                If strDOW = 3 Then strDay = "Wednesday"
                If strDOW = 4 Then strDay = "Thursday"
                If strDOW = 5 Then strDay = "Friday"
                If strDOW = 6 Then strDay = "Saturday"
                If strDOW = 0 Or strDOW = 7 Then strDay = "Sunday"
            End If
            ' The daily label needs no weekday, and strDOW is reset to today afterwards. If none
            ' of the four scan options is checked, no branch matches and lblSchedule keeps its
            ' previous text.
            If optDaily.Checked Then
                If optFull.Checked Then lblSchedule.Text = "Scheduled to scan Local Disk(C:) daily at " & cmboTime.Text & "."
                If OptCustom.Checked Then lblSchedule.Text = "Scheduled to scan Custom Folder(s) daily at " & cmboTime.Text & "."
                If optIntelli.Checked Then lblSchedule.Text = "Scheduled to Intelli-Scan daily at " & cmboTime.Text & "."
                If optQuick.Checked Then lblSchedule.Text = "Scheduled to scan System Folders daily at " & cmboTime.Text & "."
                strDOW = Today.DayOfWeek
            End If
            ' For a weekly schedule with System Folders chosen, DOW "3" and the default time, the
            ' label reads "Scheduled to scan System Folders every Wednesday at 1:00 AM."
            If optWeekly.Checked Then
                If optFull.Checked Then lblSchedule.Text = "Scheduled to scan Local Disk(C:) every " & strDay & " at " & cmboTime.Text & "."
                If OptCustom.Checked Then lblSchedule.Text = "Scheduled to scan Custom Folder(s) every " & strDay & " at " & cmboTime.Text & "."
                If optIntelli.Checked Then lblSchedule.Text = "Scheduled to Intelli-Scan every " & strDay & " at " & cmboTime.Text & "."
                If optQuick.Checked Then lblSchedule.Text = "Scheduled to scan System Folders every " & strDay & " at " & cmboTime.Text & "."
            End If
        End If
        ' At least one system folder must stay selected: when all three are clear, all are checked
        ' and System/System32 are disabled, the same state a stored Windows "1" produces.
        If chkWindows.CheckState = CheckState.Unchecked And chkSystem.CheckState = CheckState.Unchecked And chkSystem32.CheckState = CheckState.Unchecked Then
            chkWindows.CheckState = CheckState.Checked
            chkSystem32.CheckState = CheckState.Checked
            chkSystem.CheckState = CheckState.Checked
            chkSystem32.Enabled = False : chkSystem.Enabled = False
        End If
        fbd1.RootFolder = Environment.SpecialFolder.Desktop
        ' Each row holds the name with ".exe" appended, then the process Id, then the main module
        ' path, in that column order. A main module that can't be read is left out of its row.
        For Each MyProcess As Process In System.Diagnostics.Process.GetProcesses
            On Error GoTo NextProc
            LstProcess.Items.Add(MyProcess.ProcessName & ".exe")
            LstProcess.Items(LstProcess.Items.Count - 1).SubItems.Add(MyProcess.Id)
            LstProcess.Items(LstProcess.Items.Count - 1).SubItems.Add(MyProcess.MainModule.FileName)
NextProc:
            Resume Next
            Application.DoEvents()
        Next MyProcess
        ' Strips "C:\" and then, one leading folder at a time, every remaining folder segment,
        ' until only the executable's file name is left in fPath. For
        ' "C:\Tools\TS\TranscriptiScan.exe" the loop goes "Tools\TS\TranscriptiScan.exe", then
        ' "TS\TranscriptiScan.exe", then "TranscriptiScan.exe".
        fPath = Replace(System.Reflection.Assembly.GetEntryAssembly.Location, "C:\", "")
        While InStr(fPath, "\") <> 0
            fPathII = Split(fPath, "\")(0)
            ' Start 1 and count 1 remove only the first occurrence, so a deeper folder with the
            ' same name survives until its own turn.
            fPath = Replace(fPath, fPathII & "\", "", 1, 1)
            Application.DoEvents()
        End While
        ' Removing the file name leaves the folder with its trailing backslash, e.g.
        ' "C:\Tools\TS\", so "Exclusions" can be appended directly.
        strFile = Replace(System.Reflection.Assembly.GetEntryAssembly.Location, fPath, "")
        If My.Computer.FileSystem.FileExists(strFile & "Exclusions") Then
            Dim strTemp, strTemp2, strItem As String
            ' The file is a run of entries, each ended by "?", read one character at a time.
            ' "C:\a.exe?D:\b?" yields two checked entries; text after the last "?" is never added,
            ' and "??" adds an empty entry.
            strTemp = My.Computer.FileSystem.ReadAllText(strFile & "Exclusions")
            Dim i As Integer = 0
            While i < strTemp.Length
                strTemp2 = strTemp(i)
                strItem += strTemp2
                If InStr(strItem, "?") > 0 Then
                    strItem = Replace(strItem, "?", "")
                    LstIgnore.Items.Add(strItem)
                    LstIgnore.Items(LstIgnore.Items.Count - 1).Checked = True
                    strItem = ""
                End If
                Application.DoEvents()
                i += 1
            End While
            ' The select-all box for exclusions is only usable once at least one entry was loaded.
            If LstIgnore.Items.Count <> 0 Then chkAll2.Enabled = True
        End If
    End Sub

    Private Sub chkSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSchedule.Click
        Dim strDay As String
        ' Turning the schedule on anchors it to today: DOY and DOW record the current day of year
        ' and weekday, and weekly schedules are labelled with that weekday.
        If chkSchedule.CheckState = CheckState.Checked Then
            optDaily.Enabled = False
            optWeekly.Enabled = False
            strDOY = Today.DayOfYear
            strDOW = Today.DayOfWeek
            If strDOW = 1 Then strDay = "Monday"
            If strDOW = 2 Then strDay = "Tuesday"
            If strDOW = 3 Then strDay = "Wednesday"
            If strDOW = 4 Then strDay = "Thursday"
            If strDOW = 5 Then strDay = "Friday"
            If strDOW = 6 Then strDay = "Saturday"
            If strDOW = 0 Or strDOW = 7 Then strDay = "Sunday"
            ' These four values are what Load reads back under Schedule "1", so the schedule
            ' survives a restart.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Schedule", "1")
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "TOD", cmboTime.Text)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "DOY", strDOY)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "DOW", strDOW)
            If optDaily.Checked Then
                If optFull.Checked Then lblSchedule.Text = "Scheduled to scan Local Disk(C:) daily at " & cmboTime.Text & "."
                If OptCustom.Checked Then lblSchedule.Text = "Scheduled to scan Custom Folder(s) daily at " & cmboTime.Text & "."
                If optIntelli.Checked Then lblSchedule.Text = "Scheduled to Intelli-Scan daily at " & cmboTime.Text & "."
                If optQuick.Checked Then lblSchedule.Text = "Scheduled to scan System Folders daily at " & cmboTime.Text & "."
            End If
            ' Daily/Weekly themselves are not saved here; their own click handlers write them.
            If optWeekly.Checked Then
                If optFull.Checked Then lblSchedule.Text = "Scheduled to scan Local Disk(C:) every " & strDay & " at " & cmboTime.Text & "."
                If OptCustom.Checked Then lblSchedule.Text = "Scheduled to scan Custom Folder(s) every " & strDay & " at " & cmboTime.Text & "."
                If optIntelli.Checked Then lblSchedule.Text = "Scheduled to Intelli-Scan every " & strDay & " at " & cmboTime.Text & "."
                If optQuick.Checked Then lblSchedule.Text = "Scheduled to scan System Folders every " & strDay & " at " & cmboTime.Text & "."
            End If
            tmrSchedule.Enabled = True
            cmboTime.Enabled = False
        Else
            ' Turning the schedule off writes only Schedule "0"; TOD, DOY and DOW stay in the
            ' registry, but Load only reads them while Schedule is "1".
            lblSchedule.Text = "Not scheduled to scan."
            tmrSchedule.Enabled = False
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Schedule", "0")
            optDaily.Enabled = True
            optWeekly.Enabled = True
            cmboTime.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Daily and Weekly are written together so a click never leaves both stored as "1"; either
    ''' choice also resets NewProcesses to "0".
    ''' </summary>
    Private Sub optDaily_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDaily.Click
        If optDaily.Checked Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Daily", "1")
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Weekly", "0")
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "NewProcesses", "0")
        End If
    End Sub

    ''' <summary>
    ''' Stores the background-scan choice as "1" or "0", the same strings Load compares against when
    ''' restoring chkBG.
    ''' </summary>
    Private Sub chkBG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBG.Click
        If chkBG.CheckState = CheckState.Checked Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "ScanInBackground", "1")
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "ScanInBackground", "0")
        End If
    End Sub

    Private Sub optWeekly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optWeekly.Click
        If optWeekly.Checked Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Daily", "0")
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "Weekly", "1")
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "NewProcesses", "0")
        End If
    End Sub

End Class
