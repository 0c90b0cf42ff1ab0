Partial Public Class TranscriptiScan
    Inherits System.Windows.Forms.Form

#Region "Windows Event Handlers"
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        strCancel = 1
        cmdCancel.Visible = False
        cmdScan.Visible = True
        tmrDuration.Enabled = False
        ' The schedule timer resumes after a cancel only if scheduled scans are still ticked.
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
        ' A checked Windows box keeps System32 and System disabled. Otherwise all three boxes are
        ' re-enabled.
        If chkWindows.CheckState = CheckState.Checked Then
            chkSystem32.Enabled = False
            chkSystem.Enabled = False
            chkWindows.Enabled = True
        Else
            chkSystem32.Enabled = True
            chkSystem.Enabled = True
            chkWindows.Enabled = True
        End If
        ' Browse is re-enabled only in custom mode; in any other mode it keeps its current state.
        If optCustom.Checked = True Then
            cmdBrowse.Enabled = True
        End If
    End Sub
    'system tray and icon control
    Private Sub n1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles n1.MouseDoubleClick
        ' Restoring from the tray hides the icon, stops the reminder timer and resets the tooltip
        ' text.
        n1.Visible = False
        tmrReminder.Enabled = False
        n1.Text = "TranscriptiScan"
        Me.Visible = True
        ' This also raises SizeChanged, but that handler only acts on Minimized, so the form stays
        ' shown.
        WindowState = FormWindowState.Normal
    End Sub
    Private Sub TranscriptiScan_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' SizeChanged fires on every resize, so only minimising sends the form to the tray.
        If WindowState = FormWindowState.Minimized Then
            n1.Visible = True
            Me.Visible = False
        End If
    End Sub
#End Region
End Class
