' Handles the form's cancel button and tray behaviour, plus small registry and file-system probes.
' Cancelling puts the controls back to their idle state: it hides Cancel, shows Scan, stops
' tmrDuration, re-arms tmrSchedule only when scheduling is checked, and re-enables the scan
' options. Minimizing swaps the window for the tray icon n1, and double-clicking n1 reverses that
' and stops tmrReminder. The probe functions turn any exception into a fixed Boolean instead of
' raising it.
Partial Public Class TranscriptiScan
    Inherits System.Windows.Forms.Form

#Region "Windows Event Handlers"
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        strCancel = 1
        cmdCancel.Visible = False
        cmdScan.Visible = True
        tmrDuration.Enabled = False
        ' tmrSchedule follows chkSchedule, so cancelling a scan does not drop a pending schedule.
        If chkSchedule.CheckState = CheckState.Checked Then
            tmrSchedule.Enabled = True
        Else
            tmrSchedule.Enabled = False
        End If
        lblStatus.Text = "..."
        'enables scan options
        optC.Enabled = True
        optFull.Enabled = True
        optH.Enabled = True
        optM.Enabled = True
        optQuick.Enabled = True
        optCustom.Enabled = True
        optIntelli.Enabled = True
        ' While chkWindows is checked, chkSystem32 and chkSystem stay disabled; chkWindows itself
        ' is enabled either way.
        If chkWindows.CheckState = CheckState.Checked Then
            chkSystem32.Enabled = False
            chkSystem.Enabled = False
            chkWindows.Enabled = True
        Else
            chkSystem32.Enabled = True
            chkSystem.Enabled = True
            chkWindows.Enabled = True
        End If
        ' cmdBrowse is re-enabled only for custom scans; otherwise its state is left as it was.
        If optCustom.Checked = True Then
            cmdBrowse.Enabled = True
        End If
    End Sub
    'system tray and icon control
    Private Sub n1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles n1.MouseDoubleClick
        n1.Visible = False
        tmrReminder.Enabled = False
        n1.Text = "TranscriptiScan"
        Me.Visible = True
        WindowState = FormWindowState.Normal
    End Sub
    Private Sub TranscriptiScan_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Only minimizing moves the form to the tray; coming back goes through the double-click
        ' handler, which shows the form before setting it to Normal.
        If WindowState = FormWindowState.Minimized Then
            n1.Visible = True
            Me.Visible = False
        End If
    End Sub
#End Region
#Region "Functions"
    ' True when the registry key holds a value of that name.
    Private Function DoesKeyExists(ByVal strKey As String, ByVal strValue As String) As Boolean
        ' With Nothing as the default, a missing key or a missing value both read as Nothing, so
        ' either gives False.
        Return My.Computer.Registry.GetValue(strKey, strValue, Nothing) IsNot Nothing
    End Function
    ' A folder that is missing or can't be read holds no files and no folders.
    Private Function DoFilesExists(ByVal strDir As String) As Boolean
        Try
            ' An empty but readable folder also gives False, the same as an unreadable one.
            Return My.Computer.FileSystem.GetFiles(strDir).Count <> 0
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Function DoFoldersExists(ByVal strDir As String) As Boolean
        Try
            Return My.Computer.FileSystem.GetDirectories(strDir).Count <> 0
        Catch ex As Exception
            Return False
        End Try
    End Function
    ' True when the file can't be opened for reading now: locked, denied or missing.
    Private Function IsFileInUse(ByVal strPath As String) As Boolean
        Try
            ' Because of FileShare.Read, a file another process holds open for writing also counts
            ' as in use; the handle is closed at once so the probe keeps no lock.
            IO.File.Open(strPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read).Close()
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function
    ' True when the folder's files can't be listed.
    Private Function IsFolderInUse(ByVal strDir As String) As Boolean
        Try
            ' The listing is discarded; only whether it throws matters.
            My.Computer.FileSystem.GetFiles(strDir)
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function
#End Region
End Class
