Partial Class TranscriptiScan
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TranscriptiScan))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\System Volume Information\*")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\pagefile.sys")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\hiberfil.sys")
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Program Files\Windows Media Player\Icons\*")
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\ProgramData\Microsoft\WwanSvc\Profiles\*")
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\Boot\*")
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\CSC\v2.0.6\*")
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\diagnostics\*")
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\rescache\*")
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\schemas\EAPHost\*")
        Dim ListViewItem11 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\schemas\EAPMethods\*")
        Dim ListViewItem12 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\schemas\TSWorkSpace\*")
        Dim ListViewItem13 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\servicing\*")
        Dim ListViewItem14 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\Speech\Common\*")
        Dim ListViewItem15 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\Speech\Engines\SR\en-GB\*")
        Dim ListViewItem16 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\Speech\Engines\SR\en-US\*")
        Dim ListViewItem17 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\System32\AdvancedInstallers\*")
        Dim ListViewItem18 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\System32\Boot\*")
        Dim ListViewItem19 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\System32\DriverStore\*")
        Dim ListViewItem20 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\System32\icsxml\*")
        Dim ListViewItem21 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\winsxs\*")
        Dim ListViewItem22 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\autoexec.bat")
        Dim ListViewItem23 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\System32\autoexec.nt")
        Dim ListViewItem24 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\System32\config.nt")
        Dim ListViewItem25 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\config.sys")
        Dim ListViewItem26 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\System32\drivers\etc\hosts")
        Dim ListViewItem27 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\System32\drivers\etc\lmhosts.sam")
        Dim ListViewItem28 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\System32\drivers\etc\networks")
        Dim ListViewItem29 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\System32\drivers\etc\protocol")
        Dim ListViewItem30 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\System32\drivers\etc\services")
        Dim ListViewItem31 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\msdos.sys")
        Dim ListViewItem32 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\system.ini")
        Dim ListViewItem33 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("C:\Windows\win.ini")
        Me.tmrProcess = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDuration = New System.Windows.Forms.Timer(Me.components)
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.chkALL = New System.Windows.Forms.CheckBox
        Me.cmdIgnore = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.lblLast = New System.Windows.Forms.Label
        Me.pBar1 = New System.Windows.Forms.ProgressBar
        Me.lblProgress = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblDuration = New System.Windows.Forms.Label
        Me.lblFiles = New System.Windows.Forms.Label
        Me.lblSize = New System.Windows.Forms.Label
        Me.cmdScan = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.LstFiles = New System.Windows.Forms.ListView
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.img1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lstCopy = New System.Windows.Forms.ListView
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LstFound = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LstDupe = New System.Windows.Forms.ListView
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.chkBP = New System.Windows.Forms.CheckBox
        Me.chkStartup = New System.Windows.Forms.CheckBox
        Me.chkBG = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.lblSchedule = New System.Windows.Forms.Label
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.cmboTime = New System.Windows.Forms.ComboBox
        Me.chkSchedule = New System.Windows.Forms.CheckBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.optWeekly = New System.Windows.Forms.RadioButton
        Me.optDaily = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.optIntelli = New System.Windows.Forms.RadioButton
        Me.chkSystem = New System.Windows.Forms.CheckBox
        Me.chkSystem32 = New System.Windows.Forms.CheckBox
        Me.chkWindows = New System.Windows.Forms.CheckBox
        Me.optQuick = New System.Windows.Forms.RadioButton
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.optFull = New System.Windows.Forms.RadioButton
        Me.txtDir = New System.Windows.Forms.TextBox
        Me.optCustom = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.p1 = New System.Windows.Forms.ProgressBar
        Me.p2 = New System.Windows.Forms.ProgressBar
        Me.p3 = New System.Windows.Forms.ProgressBar
        Me.optC = New System.Windows.Forms.RadioButton
        Me.optH = New System.Windows.Forms.RadioButton
        Me.optM = New System.Windows.Forms.RadioButton
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cmdAdd2 = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.chkAll2 = New System.Windows.Forms.CheckBox
        Me.cmdApply = New System.Windows.Forms.Button
        Me.LstIgnore = New System.Windows.Forms.ListView
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.lstCopy2 = New System.Windows.Forms.ListView
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LstProcess = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.fbd1 = New System.Windows.Forms.FolderBrowserDialog
        Me.n1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.tmrSchedule = New System.Windows.Forms.Timer(Me.components)
        Me.fbd2 = New System.Windows.Forms.FolderBrowserDialog
        Me.ofd1 = New System.Windows.Forms.OpenFileDialog
        Me.tmrReminder = New System.Windows.Forms.Timer(Me.components)
        Me.tmrBG = New System.Windows.Forms.Timer(Me.components)
        Me.tmrHide = New System.Windows.Forms.Timer(Me.components)
        Me.TabPage2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrProcess
        '
        Me.tmrProcess.Enabled = True
        Me.tmrProcess.Interval = 5000
        '
        'tmrDuration
        '
        Me.tmrDuration.Interval = 1000
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkALL)
        Me.TabPage2.Controls.Add(Me.cmdIgnore)
        Me.TabPage2.Controls.Add(Me.cmdDelete)
        Me.TabPage2.Controls.Add(Me.lblLast)
        Me.TabPage2.Controls.Add(Me.pBar1)
        Me.TabPage2.Controls.Add(Me.lblProgress)
        Me.TabPage2.Controls.Add(Me.lblStatus)
        Me.TabPage2.Controls.Add(Me.lblDuration)
        Me.TabPage2.Controls.Add(Me.lblFiles)
        Me.TabPage2.Controls.Add(Me.lblSize)
        Me.TabPage2.Controls.Add(Me.cmdScan)
        Me.TabPage2.Controls.Add(Me.cmdCancel)
        Me.TabPage2.Controls.Add(Me.LstFiles)
        Me.TabPage2.Controls.Add(Me.lstCopy)
        Me.TabPage2.Controls.Add(Me.LstFound)
        Me.TabPage2.Controls.Add(Me.LstDupe)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(383, 437)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Scan"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chkALL
        '
        Me.chkALL.AutoSize = True
        Me.chkALL.Checked = True
        Me.chkALL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkALL.Location = New System.Drawing.Point(6, 266)
        Me.chkALL.Name = "chkALL"
        Me.chkALL.Size = New System.Drawing.Size(120, 17)
        Me.chkALL.TabIndex = 24
        Me.chkALL.Text = "Check/Uncheck All"
        Me.chkALL.UseVisualStyleBackColor = True
        Me.chkALL.Visible = False
        '
        'cmdIgnore
        '
        Me.cmdIgnore.Location = New System.Drawing.Point(285, 266)
        Me.cmdIgnore.Name = "cmdIgnore"
        Me.cmdIgnore.Size = New System.Drawing.Size(88, 35)
        Me.cmdIgnore.TabIndex = 22
        Me.cmdIgnore.Text = "Exclude"
        Me.cmdIgnore.UseVisualStyleBackColor = True
        Me.cmdIgnore.Visible = False
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(189, 266)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(90, 35)
        Me.cmdDelete.TabIndex = 23
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        Me.cmdDelete.Visible = False
        '
        'lblLast
        '
        Me.lblLast.AutoSize = True
        Me.lblLast.Location = New System.Drawing.Point(3, 421)
        Me.lblLast.Name = "lblLast"
        Me.lblLast.Size = New System.Drawing.Size(145, 13)
        Me.lblLast.TabIndex = 26
        Me.lblLast.Text = "Last Successful Scan: Never"
        '
        'pBar1
        '
        Me.pBar1.Location = New System.Drawing.Point(14, 363)
        Me.pBar1.Maximum = 999999999
        Me.pBar1.Name = "pBar1"
        Me.pBar1.Size = New System.Drawing.Size(256, 20)
        Me.pBar1.Step = 1
        Me.pBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBar1.TabIndex = 19
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(11, 323)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(89, 13)
        Me.lblProgress.TabIndex = 18
        Me.lblProgress.Text = "Completed: None"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(11, 386)
        Me.lblStatus.MaximumSize = New System.Drawing.Size(268, 13)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(16, 13)
        Me.lblStatus.TabIndex = 17
        Me.lblStatus.Text = "..."
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Location = New System.Drawing.Point(11, 336)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(49, 13)
        Me.lblDuration.TabIndex = 15
        Me.lblDuration.Text = "00:00:00"
        '
        'lblFiles
        '
        Me.lblFiles.AutoSize = True
        Me.lblFiles.Location = New System.Drawing.Point(11, 310)
        Me.lblFiles.Name = "lblFiles"
        Me.lblFiles.Size = New System.Drawing.Size(67, 13)
        Me.lblFiles.TabIndex = 14
        Me.lblFiles.Text = "Total Files: 0"
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(11, 297)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(118, 13)
        Me.lblSize.TabIndex = 13
        Me.lblSize.Text = "Total Size: 0 MB (0 GB)"
        '
        'cmdScan
        '
        Me.cmdScan.Location = New System.Drawing.Point(282, 355)
        Me.cmdScan.Name = "cmdScan"
        Me.cmdScan.Size = New System.Drawing.Size(91, 35)
        Me.cmdScan.TabIndex = 10
        Me.cmdScan.Text = "Scan"
        Me.cmdScan.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(282, 355)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 35)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Visible = False
        '
        'LstFiles
        '
        Me.LstFiles.AutoArrange = False
        Me.LstFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8})
        Me.LstFiles.GridLines = True
        Me.LstFiles.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstFiles.Location = New System.Drawing.Point(6, 6)
        Me.LstFiles.MultiSelect = False
        Me.LstFiles.Name = "LstFiles"
        Me.LstFiles.Size = New System.Drawing.Size(370, 273)
        Me.LstFiles.SmallImageList = Me.img1
        Me.LstFiles.TabIndex = 9
        Me.LstFiles.UseCompatibleStateImageBehavior = False
        Me.LstFiles.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Root"
        Me.ColumnHeader7.Width = 267
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Size"
        Me.ColumnHeader8.Width = 78
        '
        'img1
        '
        Me.img1.ImageStream = CType(resources.GetObject("img1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.img1.TransparentColor = System.Drawing.Color.White
        Me.img1.Images.SetKeyName(0, "254.png")
        Me.img1.Images.SetKeyName(1, "494.png")
        '
        'lstCopy
        '
        Me.lstCopy.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.lstCopy.AutoArrange = False
        Me.lstCopy.CheckBoxes = True
        Me.lstCopy.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader13, Me.ColumnHeader14})
        Me.lstCopy.GridLines = True
        Me.lstCopy.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstCopy.LabelWrap = False
        Me.lstCopy.Location = New System.Drawing.Point(6, 6)
        Me.lstCopy.MultiSelect = False
        Me.lstCopy.Name = "lstCopy"
        Me.lstCopy.ShowGroups = False
        Me.lstCopy.Size = New System.Drawing.Size(367, 247)
        Me.lstCopy.TabIndex = 25
        Me.lstCopy.UseCompatibleStateImageBehavior = False
        Me.lstCopy.View = System.Windows.Forms.View.Details
        Me.lstCopy.Visible = False
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Source (* Recently opened)"
        Me.ColumnHeader13.Width = 178
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Match"
        Me.ColumnHeader14.Width = 168
        '
        'LstFound
        '
        Me.LstFound.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.LstFound.AutoArrange = False
        Me.LstFound.CheckBoxes = True
        Me.LstFound.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader9})
        Me.LstFound.GridLines = True
        Me.LstFound.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstFound.LabelWrap = False
        Me.LstFound.Location = New System.Drawing.Point(6, 6)
        Me.LstFound.MultiSelect = False
        Me.LstFound.Name = "LstFound"
        Me.LstFound.ShowGroups = False
        Me.LstFound.Size = New System.Drawing.Size(367, 247)
        Me.LstFound.SmallImageList = Me.img1
        Me.LstFound.TabIndex = 20
        Me.LstFound.UseCompatibleStateImageBehavior = False
        Me.LstFound.View = System.Windows.Forms.View.Details
        Me.LstFound.Visible = False
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Source (* Recently opened)"
        Me.ColumnHeader5.Width = 178
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Match"
        Me.ColumnHeader9.Width = 168
        '
        'LstDupe
        '
        Me.LstDupe.AutoArrange = False
        Me.LstDupe.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader12})
        Me.LstDupe.GridLines = True
        Me.LstDupe.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstDupe.Location = New System.Drawing.Point(6, 6)
        Me.LstDupe.MultiSelect = False
        Me.LstDupe.Name = "LstDupe"
        Me.LstDupe.Size = New System.Drawing.Size(370, 273)
        Me.LstDupe.TabIndex = 21
        Me.LstDupe.UseCompatibleStateImageBehavior = False
        Me.LstDupe.View = System.Windows.Forms.View.Details
        Me.LstDupe.Visible = False
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Root"
        Me.ColumnHeader11.Width = 263
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Size"
        Me.ColumnHeader12.Width = 83
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(391, 463)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TabControl2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(383, 437)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Options"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Location = New System.Drawing.Point(6, 6)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(370, 424)
        Me.TabControl2.TabIndex = 13
        '
        'TabPage5
        '
        Me.TabPage5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage5.Controls.Add(Me.chkBP)
        Me.TabPage5.Controls.Add(Me.chkStartup)
        Me.TabPage5.Controls.Add(Me.chkBG)
        Me.TabPage5.Controls.Add(Me.GroupBox5)
        Me.TabPage5.Controls.Add(Me.GroupBox2)
        Me.TabPage5.Controls.Add(Me.GroupBox1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(362, 398)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Settings"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'chkBP
        '
        Me.chkBP.AutoSize = True
        Me.chkBP.Checked = True
        Me.chkBP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBP.Location = New System.Drawing.Point(228, 374)
        Me.chkBP.Name = "chkBP"
        Me.chkBP.Size = New System.Drawing.Size(121, 17)
        Me.chkBP.TabIndex = 40
        Me.chkBP.Text = "Display Balloon Tips"
        Me.chkBP.UseVisualStyleBackColor = True
        '
        'chkStartup
        '
        Me.chkStartup.AutoSize = True
        Me.chkStartup.Location = New System.Drawing.Point(12, 374)
        Me.chkStartup.Name = "chkStartup"
        Me.chkStartup.Size = New System.Drawing.Size(100, 17)
        Me.chkStartup.TabIndex = 39
        Me.chkStartup.Text = "Load At Startup"
        Me.chkStartup.UseVisualStyleBackColor = True
        '
        'chkBG
        '
        Me.chkBG.AutoSize = True
        Me.chkBG.Location = New System.Drawing.Point(124, 374)
        Me.chkBG.Name = "chkBG"
        Me.chkBG.Size = New System.Drawing.Size(88, 17)
        Me.chkBG.TabIndex = 38
        Me.chkBG.Text = "Hidden Scan"
        Me.chkBG.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblSchedule)
        Me.GroupBox5.Controls.Add(Me.GroupBox8)
        Me.GroupBox5.Controls.Add(Me.GroupBox6)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 261)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(348, 99)
        Me.GroupBox5.TabIndex = 37
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Schedule"
        '
        'lblSchedule
        '
        Me.lblSchedule.AutoSize = True
        Me.lblSchedule.Location = New System.Drawing.Point(3, 80)
        Me.lblSchedule.Name = "lblSchedule"
        Me.lblSchedule.Size = New System.Drawing.Size(117, 13)
        Me.lblSchedule.TabIndex = 13
        Me.lblSchedule.Text = "Not scheduled to scan."
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cmboTime)
        Me.GroupBox8.Controls.Add(Me.chkSchedule)
        Me.GroupBox8.Location = New System.Drawing.Point(154, 19)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(182, 49)
        Me.GroupBox8.TabIndex = 12
        Me.GroupBox8.TabStop = False
        '
        'cmboTime
        '
        Me.cmboTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboTime.FormattingEnabled = True
        Me.cmboTime.Items.AddRange(New Object() {"1:00 AM", "2:00 AM", "3:00 AM", "4:00 AM", "5:00 AM", "6:00 AM", "7:00 AM", "8:00 AM", "9:00 AM", "10:00 AM", "11:00 AM", "12:00 PM", "1:00 PM", "2:00 PM", "3:00 PM", "4:00 PM", "5:00 PM", "6:00 PM", "7:00 PM", "8:00 PM", "9:00 PM", "10:00 PM", "11:00 PM", "12:00 AM"})
        Me.cmboTime.Location = New System.Drawing.Point(103, 17)
        Me.cmboTime.Name = "cmboTime"
        Me.cmboTime.Size = New System.Drawing.Size(69, 21)
        Me.cmboTime.TabIndex = 14
        '
        'chkSchedule
        '
        Me.chkSchedule.AutoSize = True
        Me.chkSchedule.Location = New System.Drawing.Point(13, 19)
        Me.chkSchedule.Name = "chkSchedule"
        Me.chkSchedule.Size = New System.Drawing.Size(90, 17)
        Me.chkSchedule.TabIndex = 4
        Me.chkSchedule.Text = "Set Schedule"
        Me.chkSchedule.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.optWeekly)
        Me.GroupBox6.Controls.Add(Me.optDaily)
        Me.GroupBox6.Location = New System.Drawing.Point(9, 19)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(139, 49)
        Me.GroupBox6.TabIndex = 10
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Frequency"
        '
        'optWeekly
        '
        Me.optWeekly.AutoSize = True
        Me.optWeekly.Location = New System.Drawing.Point(74, 19)
        Me.optWeekly.Name = "optWeekly"
        Me.optWeekly.Size = New System.Drawing.Size(61, 17)
        Me.optWeekly.TabIndex = 6
        Me.optWeekly.TabStop = True
        Me.optWeekly.Text = "Weekly"
        Me.optWeekly.UseVisualStyleBackColor = True
        '
        'optDaily
        '
        Me.optDaily.AutoSize = True
        Me.optDaily.Checked = True
        Me.optDaily.Location = New System.Drawing.Point(9, 19)
        Me.optDaily.Name = "optDaily"
        Me.optDaily.Size = New System.Drawing.Size(48, 17)
        Me.optDaily.TabIndex = 5
        Me.optDaily.TabStop = True
        Me.optDaily.Text = "Daily"
        Me.optDaily.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optIntelli)
        Me.GroupBox2.Controls.Add(Me.chkSystem)
        Me.GroupBox2.Controls.Add(Me.chkSystem32)
        Me.GroupBox2.Controls.Add(Me.chkWindows)
        Me.GroupBox2.Controls.Add(Me.optQuick)
        Me.GroupBox2.Controls.Add(Me.cmdBrowse)
        Me.GroupBox2.Controls.Add(Me.optFull)
        Me.GroupBox2.Controls.Add(Me.txtDir)
        Me.GroupBox2.Controls.Add(Me.optCustom)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 126)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(348, 129)
        Me.GroupBox2.TabIndex = 36
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Scan Settings"
        '
        'optIntelli
        '
        Me.optIntelli.AutoSize = True
        Me.optIntelli.Checked = True
        Me.optIntelli.Location = New System.Drawing.Point(6, 71)
        Me.optIntelli.Name = "optIntelli"
        Me.optIntelli.Size = New System.Drawing.Size(77, 17)
        Me.optIntelli.TabIndex = 33
        Me.optIntelli.TabStop = True
        Me.optIntelli.Text = "Intelli-Scan"
        Me.optIntelli.UseVisualStyleBackColor = True
        '
        'chkSystem
        '
        Me.chkSystem.AutoSize = True
        Me.chkSystem.Location = New System.Drawing.Point(276, 46)
        Me.chkSystem.Name = "chkSystem"
        Me.chkSystem.Size = New System.Drawing.Size(60, 17)
        Me.chkSystem.TabIndex = 32
        Me.chkSystem.Text = "System"
        Me.chkSystem.UseVisualStyleBackColor = True
        '
        'chkSystem32
        '
        Me.chkSystem32.AutoSize = True
        Me.chkSystem32.Location = New System.Drawing.Point(190, 46)
        Me.chkSystem32.Name = "chkSystem32"
        Me.chkSystem32.Size = New System.Drawing.Size(72, 17)
        Me.chkSystem32.TabIndex = 31
        Me.chkSystem32.Text = "System32"
        Me.chkSystem32.UseVisualStyleBackColor = True
        '
        'chkWindows
        '
        Me.chkWindows.AutoSize = True
        Me.chkWindows.Location = New System.Drawing.Point(107, 46)
        Me.chkWindows.Name = "chkWindows"
        Me.chkWindows.Size = New System.Drawing.Size(70, 17)
        Me.chkWindows.TabIndex = 30
        Me.chkWindows.Text = "Windows"
        Me.chkWindows.UseVisualStyleBackColor = True
        '
        'optQuick
        '
        Me.optQuick.AutoSize = True
        Me.optQuick.Location = New System.Drawing.Point(6, 45)
        Me.optQuick.Name = "optQuick"
        Me.optQuick.Size = New System.Drawing.Size(96, 17)
        Me.optQuick.TabIndex = 26
        Me.optQuick.Text = "System Folders"
        Me.optQuick.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        Me.cmdBrowse.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdBrowse.Enabled = False
        Me.cmdBrowse.Location = New System.Drawing.Point(289, 95)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(37, 22)
        Me.cmdBrowse.TabIndex = 29
        Me.cmdBrowse.Text = "..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'optFull
        '
        Me.optFull.AutoSize = True
        Me.optFull.Location = New System.Drawing.Point(6, 19)
        Me.optFull.Name = "optFull"
        Me.optFull.Size = New System.Drawing.Size(94, 17)
        Me.optFull.TabIndex = 24
        Me.optFull.Text = "Local Disk (C:)"
        Me.optFull.UseVisualStyleBackColor = True
        '
        'txtDir
        '
        Me.txtDir.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDir.Location = New System.Drawing.Point(72, 96)
        Me.txtDir.MaxLength = 999999999
        Me.txtDir.Name = "txtDir"
        Me.txtDir.ReadOnly = True
        Me.txtDir.ShortcutsEnabled = False
        Me.txtDir.Size = New System.Drawing.Size(211, 20)
        Me.txtDir.TabIndex = 28
        Me.txtDir.Text = "C:\"
        Me.txtDir.WordWrap = False
        '
        'optCustom
        '
        Me.optCustom.AutoSize = True
        Me.optCustom.Location = New System.Drawing.Point(6, 97)
        Me.optCustom.Name = "optCustom"
        Me.optCustom.Size = New System.Drawing.Size(60, 17)
        Me.optCustom.TabIndex = 27
        Me.optCustom.Text = "Custom"
        Me.optCustom.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.optC)
        Me.GroupBox1.Controls.Add(Me.optH)
        Me.GroupBox1.Controls.Add(Me.optM)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(348, 114)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Byte Comparison Accuracy (BCA)"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(273, 95)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(74, 13)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "** Time costly."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(238, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "* May potentionally produce false positive results."
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.p1)
        Me.GroupBox3.Controls.Add(Me.p2)
        Me.GroupBox3.Controls.Add(Me.p3)
        Me.GroupBox3.Location = New System.Drawing.Point(176, 10)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(163, 74)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Match Probability"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "0011 of 0011"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "001 of 0011"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "0 of 0011"
        '
        'p1
        '
        Me.p1.BackColor = System.Drawing.SystemColors.Control
        Me.p1.Location = New System.Drawing.Point(87, 16)
        Me.p1.Name = "p1"
        Me.p1.Size = New System.Drawing.Size(63, 10)
        Me.p1.Step = 1
        Me.p1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.p1.TabIndex = 11
        Me.p1.Value = 35
        '
        'p2
        '
        Me.p2.Location = New System.Drawing.Point(87, 35)
        Me.p2.Name = "p2"
        Me.p2.Size = New System.Drawing.Size(63, 10)
        Me.p2.Step = 1
        Me.p2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.p2.TabIndex = 12
        Me.p2.Value = 75
        '
        'p3
        '
        Me.p3.Location = New System.Drawing.Point(87, 54)
        Me.p3.Name = "p3"
        Me.p3.Size = New System.Drawing.Size(63, 10)
        Me.p3.Step = 1
        Me.p3.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.p3.TabIndex = 13
        Me.p3.Value = 100
        '
        'optC
        '
        Me.optC.AutoSize = True
        Me.optC.Location = New System.Drawing.Point(6, 65)
        Me.optC.Name = "optC"
        Me.optC.Size = New System.Drawing.Size(140, 17)
        Me.optC.TabIndex = 2
        Me.optC.Text = "Complete (Every Byte **)"
        Me.optC.UseVisualStyleBackColor = True
        '
        'optH
        '
        Me.optH.AutoSize = True
        Me.optH.Location = New System.Drawing.Point(6, 42)
        Me.optH.Name = "optH"
        Me.optH.Size = New System.Drawing.Size(142, 17)
        Me.optH.TabIndex = 1
        Me.optH.Text = "Thorough (10,000 Bytes)"
        Me.optH.UseVisualStyleBackColor = True
        '
        'optM
        '
        Me.optM.AutoSize = True
        Me.optM.Checked = True
        Me.optM.Location = New System.Drawing.Point(6, 19)
        Me.optM.Name = "optM"
        Me.optM.Size = New System.Drawing.Size(169, 17)
        Me.optM.TabIndex = 0
        Me.optM.TabStop = True
        Me.optM.Text = "Recommended (1,000 Bytes *)"
        Me.optM.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(362, 398)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Exclude"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmdAdd2)
        Me.GroupBox4.Controls.Add(Me.cmdAdd)
        Me.GroupBox4.Controls.Add(Me.chkAll2)
        Me.GroupBox4.Controls.Add(Me.cmdApply)
        Me.GroupBox4.Controls.Add(Me.LstIgnore)
        Me.GroupBox4.Controls.Add(Me.lstCopy2)
        Me.GroupBox4.Location = New System.Drawing.Point(7, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(348, 386)
        Me.GroupBox4.TabIndex = 35
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Item Exclusion"
        '
        'cmdAdd2
        '
        Me.cmdAdd2.Location = New System.Drawing.Point(248, 348)
        Me.cmdAdd2.Name = "cmdAdd2"
        Me.cmdAdd2.Size = New System.Drawing.Size(91, 28)
        Me.cmdAdd2.TabIndex = 37
        Me.cmdAdd2.Text = "Add File"
        Me.cmdAdd2.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(154, 348)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(88, 28)
        Me.cmdAdd.TabIndex = 36
        Me.cmdAdd.Text = "Add Folder"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'chkAll2
        '
        Me.chkAll2.AutoSize = True
        Me.chkAll2.Checked = True
        Me.chkAll2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAll2.Enabled = False
        Me.chkAll2.Location = New System.Drawing.Point(6, 320)
        Me.chkAll2.Name = "chkAll2"
        Me.chkAll2.Size = New System.Drawing.Size(120, 17)
        Me.chkAll2.TabIndex = 34
        Me.chkAll2.Text = "Check/Uncheck All"
        Me.chkAll2.UseVisualStyleBackColor = True
        '
        'cmdApply
        '
        Me.cmdApply.Enabled = False
        Me.cmdApply.Location = New System.Drawing.Point(9, 348)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(73, 28)
        Me.cmdApply.TabIndex = 33
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'LstIgnore
        '
        Me.LstIgnore.AutoArrange = False
        Me.LstIgnore.CheckBoxes = True
        Me.LstIgnore.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4})
        Me.LstIgnore.GridLines = True
        Me.LstIgnore.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        ListViewItem1.Checked = True
        ListViewItem1.StateImageIndex = 1
        ListViewItem2.Checked = True
        ListViewItem2.StateImageIndex = 1
        ListViewItem3.Checked = True
        ListViewItem3.StateImageIndex = 1
        ListViewItem4.Checked = True
        ListViewItem4.StateImageIndex = 1
        ListViewItem5.Checked = True
        ListViewItem5.StateImageIndex = 1
        ListViewItem6.Checked = True
        ListViewItem6.StateImageIndex = 1
        ListViewItem7.Checked = True
        ListViewItem7.StateImageIndex = 1
        ListViewItem8.Checked = True
        ListViewItem8.StateImageIndex = 1
        ListViewItem9.Checked = True
        ListViewItem9.StateImageIndex = 1
        ListViewItem10.Checked = True
        ListViewItem10.StateImageIndex = 1
        ListViewItem11.Checked = True
        ListViewItem11.StateImageIndex = 1
        ListViewItem12.Checked = True
        ListViewItem12.StateImageIndex = 1
        ListViewItem13.Checked = True
        ListViewItem13.StateImageIndex = 1
        ListViewItem14.Checked = True
        ListViewItem14.StateImageIndex = 1
        ListViewItem15.Checked = True
        ListViewItem15.StateImageIndex = 1
        ListViewItem16.Checked = True
        ListViewItem16.StateImageIndex = 1
        ListViewItem17.Checked = True
        ListViewItem17.StateImageIndex = 1
        ListViewItem18.Checked = True
        ListViewItem18.StateImageIndex = 1
        ListViewItem19.Checked = True
        ListViewItem19.StateImageIndex = 1
        ListViewItem20.Checked = True
        ListViewItem20.StateImageIndex = 1
        ListViewItem21.Checked = True
        ListViewItem21.StateImageIndex = 1
        ListViewItem22.Checked = True
        ListViewItem22.StateImageIndex = 1
        ListViewItem23.Checked = True
        ListViewItem23.StateImageIndex = 1
        ListViewItem24.Checked = True
        ListViewItem24.StateImageIndex = 1
        ListViewItem25.Checked = True
        ListViewItem25.StateImageIndex = 1
        ListViewItem26.Checked = True
        ListViewItem26.StateImageIndex = 1
        ListViewItem27.Checked = True
        ListViewItem27.StateImageIndex = 1
        ListViewItem28.Checked = True
        ListViewItem28.StateImageIndex = 1
        ListViewItem29.Checked = True
        ListViewItem29.StateImageIndex = 1
        ListViewItem30.Checked = True
        ListViewItem30.StateImageIndex = 1
        ListViewItem31.Checked = True
        ListViewItem31.StateImageIndex = 1
        ListViewItem32.Checked = True
        ListViewItem32.StateImageIndex = 1
        ListViewItem33.Checked = True
        ListViewItem33.StateImageIndex = 1
        Me.LstIgnore.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6, ListViewItem7, ListViewItem8, ListViewItem9, ListViewItem10, ListViewItem11, ListViewItem12, ListViewItem13, ListViewItem14, ListViewItem15, ListViewItem16, ListViewItem17, ListViewItem18, ListViewItem19, ListViewItem20, ListViewItem21, ListViewItem22, ListViewItem23, ListViewItem24, ListViewItem25, ListViewItem26, ListViewItem27, ListViewItem28, ListViewItem29, ListViewItem30, ListViewItem31, ListViewItem32, ListViewItem33})
        Me.LstIgnore.LabelWrap = False
        Me.LstIgnore.Location = New System.Drawing.Point(9, 19)
        Me.LstIgnore.MultiSelect = False
        Me.LstIgnore.Name = "LstIgnore"
        Me.LstIgnore.ShowGroups = False
        Me.LstIgnore.Size = New System.Drawing.Size(329, 295)
        Me.LstIgnore.TabIndex = 0
        Me.LstIgnore.UseCompatibleStateImageBehavior = False
        Me.LstIgnore.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "File Name"
        Me.ColumnHeader4.Width = 308
        '
        'lstCopy2
        '
        Me.lstCopy2.AutoArrange = False
        Me.lstCopy2.CheckBoxes = True
        Me.lstCopy2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader15})
        Me.lstCopy2.GridLines = True
        Me.lstCopy2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstCopy2.LabelWrap = False
        Me.lstCopy2.Location = New System.Drawing.Point(9, 19)
        Me.lstCopy2.MultiSelect = False
        Me.lstCopy2.Name = "lstCopy2"
        Me.lstCopy2.ShowGroups = False
        Me.lstCopy2.Size = New System.Drawing.Size(329, 295)
        Me.lstCopy2.TabIndex = 35
        Me.lstCopy2.UseCompatibleStateImageBehavior = False
        Me.lstCopy2.View = System.Windows.Forms.View.Details
        Me.lstCopy2.Visible = False
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "File Name"
        Me.ColumnHeader15.Width = 308
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox7)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(383, 437)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "About"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label14)
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.Controls.Add(Me.Label11)
        Me.GroupBox7.Controls.Add(Me.Label10)
        Me.GroupBox7.Controls.Add(Me.PictureBox1)
        Me.GroupBox7.Controls.Add(Me.Label9)
        Me.GroupBox7.Controls.Add(Me.Label8)
        Me.GroupBox7.Controls.Add(Me.Label7)
        Me.GroupBox7.Controls.Add(Me.Label6)
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(370, 425)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 124)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(141, 13)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "Company: Example Software"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(104, 397)
        Me.Label12.Margin = New System.Windows.Forms.Padding(0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 13)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "NEVER"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(6, 384)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(360, 30)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Note: Not every result should be treated as a malicious file. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This program should                 substitute for an anti-virus."
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(11, 111)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(101, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Release Type: Beta"
        '
        'PictureBox1
        '
        Me.PictureBox1.ErrorImage = Nothing
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(227, 29)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(119, 121)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.WaitOnLoad = True
        '
        'Label9
        '
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label9.Location = New System.Drawing.Point(7, 165)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(360, 210)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = resources.GetString("Label9.Text")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(156, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Programmed By: John Doe"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 85)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(145, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Compilation Date: 8/28/2009"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 98)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Version: 2.1.2"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(11, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(134, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "TranscriptiScan"
        '
        'LstProcess
        '
        Me.LstProcess.AutoArrange = False
        Me.LstProcess.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader10})
        Me.LstProcess.GridLines = True
        Me.LstProcess.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LstProcess.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LstProcess.LabelWrap = False
        Me.LstProcess.Location = New System.Drawing.Point(409, 444)
        Me.LstProcess.Name = "LstProcess"
        Me.LstProcess.Size = New System.Drawing.Size(10, 10)
        Me.LstProcess.TabIndex = 11
        Me.LstProcess.UseCompatibleStateImageBehavior = False
        Me.LstProcess.View = System.Windows.Forms.View.Details
        Me.LstProcess.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Process Name"
        Me.ColumnHeader1.Width = 133
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "ID"
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Root"
        Me.ColumnHeader10.Width = 149
        '
        'fbd1
        '
        Me.fbd1.Description = "Browse for a folder to scan."
        Me.fbd1.RootFolder = System.Environment.SpecialFolder.MyComputer
        Me.fbd1.ShowNewFolderButton = False
        '
        'n1
        '
        Me.n1.Icon = CType(resources.GetObject("n1.Icon"), System.Drawing.Icon)
        Me.n1.Text = "TranscriptiScan"
        '
        'ofd1
        '
        Me.ofd1.InitialDirectory = "C:\"
        Me.ofd1.SupportMultiDottedExtensions = True
        Me.ofd1.Title = "Add file..."
        '
        'tmrReminder
        '
        Me.tmrReminder.Interval = 60000
        '
        'tmrBG
        '
        Me.tmrBG.Enabled = True
        Me.tmrBG.Interval = 1
        '
        'tmrHide
        '
        Me.tmrHide.Interval = 500
        '
        'TranscriptiScan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 488)
        Me.Controls.Add(Me.LstProcess)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "TranscriptiScan"
        Me.Opacity = 0
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TranscriptiScan"
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
