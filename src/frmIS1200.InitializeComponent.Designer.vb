Partial Class frmIS1200
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIS1200))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabScenes = New System.Windows.Forms.TabPage
        Me.cbScenePercent = New System.Windows.Forms.CheckBox
        Me.SceneGrid = New SourceGrid3.Grid
        Me.lbChannelType = New System.Windows.Forms.ListBox
        Me.TabSettings = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cboOnlineTriggerScene = New System.Windows.Forms.ComboBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbStartupOffline = New System.Windows.Forms.RadioButton
        Me.rbStartupOnline = New System.Windows.Forms.RadioButton
        Me.rbStartupBackup = New System.Windows.Forms.RadioButton
        Me.GBsettingsStartupMode = New System.Windows.Forms.GroupBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.rbBackupTriggerOnline = New System.Windows.Forms.RadioButton
        Me.Label17 = New System.Windows.Forms.Label
        Me.cbBackupResume = New System.Windows.Forms.CheckBox
        Me.rbBackupTriggerBackup = New System.Windows.Forms.RadioButton
        Me.Label11 = New System.Windows.Forms.Label
        Me.tbBackupTriggerDelaySeconds = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.cboBackupTriggerScene = New System.Windows.Forms.ComboBox
        Me.GBsettingsShow = New System.Windows.Forms.GroupBox
        Me.tbSetupDate = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.tbSetupAuthor = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.tbSetupName = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.GBsettingsDateTime = New System.Windows.Forms.GroupBox
        Me.tbDeviceDateTime = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.tbLocalDateTime = New System.Windows.Forms.TextBox
        Me.btnReadDateTime = New System.Windows.Forms.Button
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.ComboBox9 = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.tbBackBy = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.ComboBox10 = New System.Windows.Forms.ComboBox
        Me.ComboBox11 = New System.Windows.Forms.ComboBox
        Me.ComboBox14 = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cbForward = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.cbTimeZone = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.tbForwardBy = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.ComboBox8 = New System.Windows.Forms.ComboBox
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.cbUseSummerTime = New System.Windows.Forms.CheckBox
        Me.GBsettingsMisc = New System.Windows.Forms.GroupBox
        Me.cbResumeAfterOverride = New System.Windows.Forms.CheckBox
        Me.GBsettingsDMXchannels = New System.Windows.Forms.GroupBox
        Me.rbDMX32 = New System.Windows.Forms.RadioButton
        Me.rbDMX64 = New System.Windows.Forms.RadioButton
        Me.rbDMX512 = New System.Windows.Forms.RadioButton
        Me.rbDMX256 = New System.Windows.Forms.RadioButton
        Me.rbDMX128 = New System.Windows.Forms.RadioButton
        Me.TabInputTriggers = New System.Windows.Forms.TabPage
        Me.TabScheduler = New System.Windows.Forms.TabPage
        Me.rbScheduleAdvanced = New System.Windows.Forms.RadioButton
        Me.rbScheduleBasic = New System.Windows.Forms.RadioButton
        Me.rbScheduleDisable = New System.Windows.Forms.RadioButton
        Me.Label14 = New System.Windows.Forms.Label
        Me.lbScheduler = New System.Windows.Forms.ListBox
        Me.pnlScheduleAdvanced = New System.Windows.Forms.Panel
        Me.lblScheduleDaysOfMonthInvert = New System.Windows.Forms.Label
        Me.lblScheduleDaysOfMonthNone = New System.Windows.Forms.Label
        Me.clbScheduleHours = New System.Windows.Forms.CheckedListBox
        Me.lblScheduleDaysOfMonthAll = New System.Windows.Forms.Label
        Me.lblScheduleHours = New System.Windows.Forms.Label
        Me.lblScheduleDaysOfMonth = New System.Windows.Forms.Label
        Me.clbScheduleMinutes = New System.Windows.Forms.CheckedListBox
        Me.clbScheduleDaysOfMonth = New System.Windows.Forms.CheckedListBox
        Me.lblScheduleMinutes = New System.Windows.Forms.Label
        Me.lblScheduleHoursAll = New System.Windows.Forms.Label
        Me.lblScheduleMinutesInvert = New System.Windows.Forms.Label
        Me.lblScheduleHoursNone = New System.Windows.Forms.Label
        Me.lblScheduleMinutesNone = New System.Windows.Forms.Label
        Me.lblScheduleHoursInvert = New System.Windows.Forms.Label
        Me.lblScheduleMinutesAll = New System.Windows.Forms.Label
        Me.pnlScheduleBasic = New System.Windows.Forms.Panel
        Me.lblScheduleWeekdaysInvert = New System.Windows.Forms.Label
        Me.tbScheduleName = New System.Windows.Forms.TextBox
        Me.lblScheduleWeekdaysNone = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblScheduleWeekdaysAll = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboScheduleAction = New System.Windows.Forms.ComboBox
        Me.tbScheduleTime = New System.Windows.Forms.TextBox
        Me.tbScheduleFadeOverride = New System.Windows.Forms.TextBox
        Me.lblScheduleTime = New System.Windows.Forms.Label
        Me.cboScheduleScene = New System.Windows.Forms.ComboBox
        Me.clbScheduleWeekdays = New System.Windows.Forms.CheckedListBox
        Me.lblScheduleWeekdays = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabApplicationLog = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lbLog = New System.Windows.Forms.ListBox
        Me.btnClearLog = New System.Windows.Forms.Button
        Me.btnCopyLog = New System.Windows.Forms.Button
        Me.TabFactory = New System.Windows.Forms.TabPage
        Me.btnTest = New System.Windows.Forms.Button
        Me.cbStopClock = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtClockCal = New System.Windows.Forms.TextBox
        Me.txtFactoryADCvalues = New System.Windows.Forms.TextBox
        Me.btnFactoryReadADCinputs = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtMemoryView = New System.Windows.Forms.TextBox
        Me.btnGetTime = New System.Windows.Forms.Button
        Me.btnSetTime = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtDeviceClock = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSystemClock = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSerialNo = New System.Windows.Forms.TextBox
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.ToolStripMode = New System.Windows.Forms.ToolStrip
        Me.ToolStripBtnModeReset = New System.Windows.Forms.ToolStripButton
        Me.ToolStripBtnModeOffline = New System.Windows.Forms.ToolStripButton
        Me.ToolStripBtnModeOnline = New System.Windows.Forms.ToolStripButton
        Me.ToolStripBtnModeBackup = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripBtnModeDMXpreview = New System.Windows.Forms.ToolStripButton
        Me.ToolStripBtnModeDMXcapture = New System.Windows.Forms.ToolStripButton
        Me.ToolStripBtnModeDMXcaptureInsert = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripBtnGOnext = New System.Windows.Forms.ToolStripButton
        Me.ToolStripBtnGOback = New System.Windows.Forms.ToolStripButton
        Me.ToolStripBtnPause = New System.Windows.Forms.ToolStripButton
        Me.ToolStripBtnResume = New System.Windows.Forms.ToolStripButton
        Me.ToolStripBtnTogglePauseResume = New System.Windows.Forms.ToolStripButton
        Me.ToolStripBtnGOTO = New System.Windows.Forms.ToolStripButton
        Me.ToolStripTxtGotoSceneNumber = New System.Windows.Forms.ToolStripTextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMS_Insert = New System.Windows.Forms.ToolStripMenuItem
        Me.CMS_Insert1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CMS_Insert5 = New System.Windows.Forms.ToolStripMenuItem
        Me.CMS_Insert10 = New System.Windows.Forms.ToolStripMenuItem
        Me.CMS_InsertBelow = New System.Windows.Forms.ToolStripMenuItem
        Me.CMS_InsertBelow1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CMS_InsertBelow5 = New System.Windows.Forms.ToolStripMenuItem
        Me.CMS_InsertBelow10 = New System.Windows.Forms.ToolStripMenuItem
        Me.CMS_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.CMS_AutoFillZeros = New System.Windows.Forms.ToolStripMenuItem
        Me.CMS_AutoRemoveZeros = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.menuFileNew = New System.Windows.Forms.ToolStripMenuItem
        Me.menuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.menuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.menuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.menuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.DeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.menuDeviceLocate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.menuDeviceProgram = New System.Windows.Forms.ToolStripMenuItem
        Me.menuDeviceRead = New System.Windows.Forms.ToolStripMenuItem
        Me.menuDeviceVerify = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStripProgress = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabelEX = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStripComms = New System.Windows.Forms.StatusStrip
        Me.ToolStripCommsStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripCommsTX = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripCommsRX = New System.Windows.Forms.ToolStripStatusLabel
        Me.cbPort = New System.Windows.Forms.ComboBox
        Me.cbMonitor = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.TabScenes.SuspendLayout()
        Me.SceneGrid.SuspendLayout()
        Me.TabSettings.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GBsettingsStartupMode.SuspendLayout()
        Me.GBsettingsShow.SuspendLayout()
        Me.GBsettingsDateTime.SuspendLayout()
        Me.GBsettingsMisc.SuspendLayout()
        Me.GBsettingsDMXchannels.SuspendLayout()
        Me.TabScheduler.SuspendLayout()
        Me.pnlScheduleAdvanced.SuspendLayout()
        Me.pnlScheduleBasic.SuspendLayout()
        Me.TabApplicationLog.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabFactory.SuspendLayout()
        Me.ToolStripMode.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStripProgress.SuspendLayout()
        Me.StatusStripComms.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabScenes)
        Me.TabControl1.Controls.Add(Me.TabSettings)
        Me.TabControl1.Controls.Add(Me.TabInputTriggers)
        Me.TabControl1.Controls.Add(Me.TabScheduler)
        Me.TabControl1.Controls.Add(Me.TabApplicationLog)
        Me.TabControl1.Controls.Add(Me.TabFactory)
        Me.TabControl1.Location = New System.Drawing.Point(7, 58)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(942, 607)
        Me.TabControl1.TabIndex = 4
        '
        'TabScenes
        '
        Me.TabScenes.Controls.Add(Me.cbScenePercent)
        Me.TabScenes.Controls.Add(Me.SceneGrid)
        Me.TabScenes.Location = New System.Drawing.Point(4, 22)
        Me.TabScenes.Name = "TabScenes"
        Me.TabScenes.Size = New System.Drawing.Size(934, 581)
        Me.TabScenes.TabIndex = 0
        Me.TabScenes.Text = "Scenes"
        Me.TabScenes.UseVisualStyleBackColor = True
        '
        'cbScenePercent
        '
        Me.cbScenePercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbScenePercent.AutoSize = True
        Me.cbScenePercent.Location = New System.Drawing.Point(3, 561)
        Me.cbScenePercent.Name = "cbScenePercent"
        Me.cbScenePercent.Size = New System.Drawing.Size(138, 17)
        Me.cbScenePercent.TabIndex = 14
        Me.cbScenePercent.Text = "View Values as Percent"
        Me.cbScenePercent.UseVisualStyleBackColor = True
        '
        'SceneGrid
        '
        Me.SceneGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SceneGrid.BackColor = System.Drawing.SystemColors.Window
        Me.SceneGrid.Controls.Add(Me.lbChannelType)
        Me.SceneGrid.GridToolTipActive = True
        Me.SceneGrid.Location = New System.Drawing.Point(3, 3)
        Me.SceneGrid.Name = "SceneGrid"
        Me.SceneGrid.Size = New System.Drawing.Size(928, 552)
        Me.SceneGrid.SpecialKeys = SourceGrid3.GridSpecialKeys.Default
        Me.SceneGrid.StyleGrid = Nothing
        Me.SceneGrid.TabIndex = 1
        '
        'lbChannelType
        '
        Me.lbChannelType.BackColor = System.Drawing.SystemColors.Control
        Me.lbChannelType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbChannelType.FormattingEnabled = True
        Me.lbChannelType.Location = New System.Drawing.Point(243, 94)
        Me.lbChannelType.Name = "lbChannelType"
        Me.lbChannelType.Size = New System.Drawing.Size(143, 82)
        Me.lbChannelType.TabIndex = 4
        '
        'TabSettings
        '
        Me.TabSettings.Controls.Add(Me.GroupBox3)
        Me.TabSettings.Controls.Add(Me.GroupBox1)
        Me.TabSettings.Controls.Add(Me.GBsettingsStartupMode)
        Me.TabSettings.Controls.Add(Me.GBsettingsShow)
        Me.TabSettings.Controls.Add(Me.GBsettingsDateTime)
        Me.TabSettings.Controls.Add(Me.GBsettingsMisc)
        Me.TabSettings.Controls.Add(Me.GBsettingsDMXchannels)
        Me.TabSettings.Location = New System.Drawing.Point(4, 22)
        Me.TabSettings.Name = "TabSettings"
        Me.TabSettings.Size = New System.Drawing.Size(934, 581)
        Me.TabSettings.TabIndex = 2
        Me.TabSettings.Text = "Settings"
        Me.TabSettings.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cboOnlineTriggerScene)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 98)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(177, 100)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Online Settings"
        '
        'cboOnlineTriggerScene
        '
        Me.cboOnlineTriggerScene.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOnlineTriggerScene.FormattingEnabled = True
        Me.cboOnlineTriggerScene.Items.AddRange(New Object() {"First", "Second", "Third", "Fourth", "Fifth", "Last"})
        Me.cboOnlineTriggerScene.Location = New System.Drawing.Point(18, 56)
        Me.cboOnlineTriggerScene.Name = "cboOnlineTriggerScene"
        Me.cboOnlineTriggerScene.Size = New System.Drawing.Size(142, 21)
        Me.cboOnlineTriggerScene.TabIndex = 40
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(15, 22)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(156, 43)
        Me.Label28.TabIndex = 41
        Me.Label28.Text = "When Online the device will start to playpack from scene"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbStartupOffline)
        Me.GroupBox1.Controls.Add(Me.rbStartupOnline)
        Me.GroupBox1.Controls.Add(Me.rbStartupBackup)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(177, 89)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Startup (Reset) Mode"
        '
        'rbStartupOffline
        '
        Me.rbStartupOffline.AutoSize = True
        Me.rbStartupOffline.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbStartupOffline.Location = New System.Drawing.Point(15, 22)
        Me.rbStartupOffline.Name = "rbStartupOffline"
        Me.rbStartupOffline.Size = New System.Drawing.Size(55, 17)
        Me.rbStartupOffline.TabIndex = 41
        Me.rbStartupOffline.Text = "Offline"
        Me.rbStartupOffline.UseVisualStyleBackColor = True
        '
        'rbStartupOnline
        '
        Me.rbStartupOnline.AutoSize = True
        Me.rbStartupOnline.Location = New System.Drawing.Point(15, 42)
        Me.rbStartupOnline.Name = "rbStartupOnline"
        Me.rbStartupOnline.Size = New System.Drawing.Size(55, 17)
        Me.rbStartupOnline.TabIndex = 14
        Me.rbStartupOnline.Text = "Online"
        Me.rbStartupOnline.UseVisualStyleBackColor = True
        '
        'rbStartupBackup
        '
        Me.rbStartupBackup.AutoSize = True
        Me.rbStartupBackup.Checked = True
        Me.rbStartupBackup.Location = New System.Drawing.Point(15, 62)
        Me.rbStartupBackup.Name = "rbStartupBackup"
        Me.rbStartupBackup.Size = New System.Drawing.Size(62, 17)
        Me.rbStartupBackup.TabIndex = 14
        Me.rbStartupBackup.TabStop = True
        Me.rbStartupBackup.Text = "Backup"
        Me.rbStartupBackup.UseVisualStyleBackColor = True
        '
        'GBsettingsStartupMode
        '
        Me.GBsettingsStartupMode.Controls.Add(Me.Label29)
        Me.GBsettingsStartupMode.Controls.Add(Me.rbBackupTriggerOnline)
        Me.GBsettingsStartupMode.Controls.Add(Me.Label17)
        Me.GBsettingsStartupMode.Controls.Add(Me.cbBackupResume)
        Me.GBsettingsStartupMode.Controls.Add(Me.rbBackupTriggerBackup)
        Me.GBsettingsStartupMode.Controls.Add(Me.Label11)
        Me.GBsettingsStartupMode.Controls.Add(Me.tbBackupTriggerDelaySeconds)
        Me.GBsettingsStartupMode.Controls.Add(Me.Label16)
        Me.GBsettingsStartupMode.Controls.Add(Me.cboBackupTriggerScene)
        Me.GBsettingsStartupMode.Location = New System.Drawing.Point(189, 3)
        Me.GBsettingsStartupMode.Name = "GBsettingsStartupMode"
        Me.GBsettingsStartupMode.Size = New System.Drawing.Size(429, 195)
        Me.GBsettingsStartupMode.TabIndex = 7
        Me.GBsettingsStartupMode.TabStop = False
        Me.GBsettingsStartupMode.Text = "Backup Settings"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(15, 22)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(266, 13)
        Me.Label29.TabIndex = 40
        Me.Label29.Text = "DMX will hold after a 1 second failure of incoming DMX"
        '
        'rbBackupTriggerOnline
        '
        Me.rbBackupTriggerOnline.AutoSize = True
        Me.rbBackupTriggerOnline.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbBackupTriggerOnline.Location = New System.Drawing.Point(30, 136)
        Me.rbBackupTriggerOnline.Name = "rbBackupTriggerOnline"
        Me.rbBackupTriggerOnline.Size = New System.Drawing.Size(391, 43)
        Me.rbBackupTriggerOnline.TabIndex = 16
        Me.rbBackupTriggerOnline.Text = "Switch to online mode when the above scene is triggered." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Control will not automatica" & _
            "lly resume to the external DMX source." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Backup mode can be re-entered by Input or Schedu" & _
            "le Trigger or device reset."
        Me.rbBackupTriggerOnline.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(15, 76)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(74, 13)
        Me.Label17.TabIndex = 38
        Me.Label17.Text = "Trigger Scene"
        '
        'cbBackupResume
        '
        Me.cbBackupResume.AutoSize = True
        Me.cbBackupResume.Checked = True
        Me.cbBackupResume.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbBackupResume.Location = New System.Drawing.Point(18, 46)
        Me.cbBackupResume.Name = "cbBackupResume"
        Me.cbBackupResume.Size = New System.Drawing.Size(377, 17)
        Me.cbBackupResume.TabIndex = 26
        Me.cbBackupResume.Text = "DMX will resume to the external desk if good data is detected while in Hold"
        Me.cbBackupResume.UseVisualStyleBackColor = True
        '
        'rbBackupTriggerBackup
        '
        Me.rbBackupTriggerBackup.AutoSize = True
        Me.rbBackupTriggerBackup.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbBackupTriggerBackup.Checked = True
        Me.rbBackupTriggerBackup.Location = New System.Drawing.Point(30, 100)
        Me.rbBackupTriggerBackup.Name = "rbBackupTriggerBackup"
        Me.rbBackupTriggerBackup.Size = New System.Drawing.Size(313, 30)
        Me.rbBackupTriggerBackup.TabIndex = 15
        Me.rbBackupTriggerBackup.TabStop = True
        Me.rbBackupTriggerBackup.Text = "Remain in Backup Mode" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "DMX will resume to the external desk if good data is detected"
        Me.rbBackupTriggerBackup.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(219, 76)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 13)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = "after being on hold for"
        '
        'tbBackupTriggerDelaySeconds
        '
        Me.tbBackupTriggerDelaySeconds.Location = New System.Drawing.Point(333, 73)
        Me.tbBackupTriggerDelaySeconds.Name = "tbBackupTriggerDelaySeconds"
        Me.tbBackupTriggerDelaySeconds.Size = New System.Drawing.Size(29, 20)
        Me.tbBackupTriggerDelaySeconds.TabIndex = 38
        Me.tbBackupTriggerDelaySeconds.Text = "0"
        Me.tbBackupTriggerDelaySeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(368, 76)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(47, 13)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "seconds"
        '
        'cboBackupTriggerScene
        '
        Me.cboBackupTriggerScene.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBackupTriggerScene.FormattingEnabled = True
        Me.cboBackupTriggerScene.Items.AddRange(New Object() {"First", "Second", "Third", "Fourth", "Fifth", "Last"})
        Me.cboBackupTriggerScene.Location = New System.Drawing.Point(95, 73)
        Me.cboBackupTriggerScene.Name = "cboBackupTriggerScene"
        Me.cboBackupTriggerScene.Size = New System.Drawing.Size(118, 21)
        Me.cboBackupTriggerScene.TabIndex = 35
        '
        'GBsettingsShow
        '
        Me.GBsettingsShow.Controls.Add(Me.tbSetupDate)
        Me.GBsettingsShow.Controls.Add(Me.Label27)
        Me.GBsettingsShow.Controls.Add(Me.tbSetupAuthor)
        Me.GBsettingsShow.Controls.Add(Me.Label26)
        Me.GBsettingsShow.Controls.Add(Me.tbSetupName)
        Me.GBsettingsShow.Controls.Add(Me.Label25)
        Me.GBsettingsShow.Location = New System.Drawing.Point(3, 204)
        Me.GBsettingsShow.Name = "GBsettingsShow"
        Me.GBsettingsShow.Size = New System.Drawing.Size(247, 134)
        Me.GBsettingsShow.TabIndex = 10
        Me.GBsettingsShow.TabStop = False
        Me.GBsettingsShow.Text = "Show"
        '
        'tbSetupDate
        '
        Me.tbSetupDate.Location = New System.Drawing.Point(56, 73)
        Me.tbSetupDate.Name = "tbSetupDate"
        Me.tbSetupDate.Size = New System.Drawing.Size(167, 20)
        Me.tbSetupDate.TabIndex = 41
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 76)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(30, 13)
        Me.Label27.TabIndex = 40
        Me.Label27.Text = "Date"
        '
        'tbSetupAuthor
        '
        Me.tbSetupAuthor.Location = New System.Drawing.Point(56, 47)
        Me.tbSetupAuthor.Name = "tbSetupAuthor"
        Me.tbSetupAuthor.Size = New System.Drawing.Size(167, 20)
        Me.tbSetupAuthor.TabIndex = 11
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 50)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(38, 13)
        Me.Label26.TabIndex = 38
        Me.Label26.Text = "Author"
        '
        'tbSetupName
        '
        Me.tbSetupName.Location = New System.Drawing.Point(56, 21)
        Me.tbSetupName.Name = "tbSetupName"
        Me.tbSetupName.Size = New System.Drawing.Size(167, 20)
        Me.tbSetupName.TabIndex = 10
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 24)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(35, 13)
        Me.Label25.TabIndex = 35
        Me.Label25.Text = "Name"
        '
        'GBsettingsDateTime
        '
        Me.GBsettingsDateTime.Controls.Add(Me.tbDeviceDateTime)
        Me.GBsettingsDateTime.Controls.Add(Me.Label24)
        Me.GBsettingsDateTime.Controls.Add(Me.tbLocalDateTime)
        Me.GBsettingsDateTime.Controls.Add(Me.btnReadDateTime)
        Me.GBsettingsDateTime.Controls.Add(Me.Label23)
        Me.GBsettingsDateTime.Controls.Add(Me.Label18)
        Me.GBsettingsDateTime.Controls.Add(Me.ComboBox9)
        Me.GBsettingsDateTime.Controls.Add(Me.Label19)
        Me.GBsettingsDateTime.Controls.Add(Me.tbBackBy)
        Me.GBsettingsDateTime.Controls.Add(Me.Label20)
        Me.GBsettingsDateTime.Controls.Add(Me.TextBox7)
        Me.GBsettingsDateTime.Controls.Add(Me.Label21)
        Me.GBsettingsDateTime.Controls.Add(Me.ComboBox10)
        Me.GBsettingsDateTime.Controls.Add(Me.ComboBox11)
        Me.GBsettingsDateTime.Controls.Add(Me.ComboBox14)
        Me.GBsettingsDateTime.Controls.Add(Me.Label3)
        Me.GBsettingsDateTime.Controls.Add(Me.cbForward)
        Me.GBsettingsDateTime.Controls.Add(Me.Label22)
        Me.GBsettingsDateTime.Controls.Add(Me.cbTimeZone)
        Me.GBsettingsDateTime.Controls.Add(Me.Label13)
        Me.GBsettingsDateTime.Controls.Add(Me.tbForwardBy)
        Me.GBsettingsDateTime.Controls.Add(Me.Label9)
        Me.GBsettingsDateTime.Controls.Add(Me.TextBox3)
        Me.GBsettingsDateTime.Controls.Add(Me.Label7)
        Me.GBsettingsDateTime.Controls.Add(Me.ComboBox8)
        Me.GBsettingsDateTime.Controls.Add(Me.ComboBox3)
        Me.GBsettingsDateTime.Controls.Add(Me.ComboBox1)
        Me.GBsettingsDateTime.Controls.Add(Me.cbUseSummerTime)
        Me.GBsettingsDateTime.Location = New System.Drawing.Point(3, 344)
        Me.GBsettingsDateTime.Name = "GBsettingsDateTime"
        Me.GBsettingsDateTime.Size = New System.Drawing.Size(671, 156)
        Me.GBsettingsDateTime.TabIndex = 9
        Me.GBsettingsDateTime.TabStop = False
        Me.GBsettingsDateTime.Text = "Date and Time"
        '
        'tbDeviceDateTime
        '
        Me.tbDeviceDateTime.Location = New System.Drawing.Point(401, 39)
        Me.tbDeviceDateTime.Name = "tbDeviceDateTime"
        Me.tbDeviceDateTime.Size = New System.Drawing.Size(92, 20)
        Me.tbDeviceDateTime.TabIndex = 23
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(398, 22)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(95, 13)
        Me.Label24.TabIndex = 37
        Me.Label24.Text = "Device Date/Time"
        '
        'tbLocalDateTime
        '
        Me.tbLocalDateTime.Location = New System.Drawing.Point(300, 39)
        Me.tbLocalDateTime.Name = "tbLocalDateTime"
        Me.tbLocalDateTime.Size = New System.Drawing.Size(92, 20)
        Me.tbLocalDateTime.TabIndex = 22
        '
        'btnReadDateTime
        '
        Me.btnReadDateTime.Location = New System.Drawing.Point(523, 39)
        Me.btnReadDateTime.Name = "btnReadDateTime"
        Me.btnReadDateTime.Size = New System.Drawing.Size(92, 21)
        Me.btnReadDateTime.TabIndex = 24
        Me.btnReadDateTime.Text = "Read"
        Me.btnReadDateTime.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(297, 22)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(87, 13)
        Me.Label23.TabIndex = 34
        Me.Label23.Text = "Local Date/Time"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(607, 118)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(51, 13)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "local time"
        '
        'ComboBox9
        '
        Me.ComboBox9.FormattingEnabled = True
        Me.ComboBox9.Items.AddRange(New Object() {"1st", "2nd", "3rd", "4th", "5th", "6th", "7th", "8th", "9th", "10th", "11th", "12th", "13th", "14th", "15th", "16th", "17th", "18th", "19th", "20th", "21st", "22nd", "23rd", "24th", "25th", "26th", "27th", "28th", "29th", "30th", "31st"})
        Me.ComboBox9.Location = New System.Drawing.Point(229, 116)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox9.TabIndex = 33
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(183, 120)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(40, 13)
        Me.Label19.TabIndex = 31
        Me.Label19.Text = "on the "
        '
        'tbBackBy
        '
        Me.tbBackBy.Location = New System.Drawing.Point(131, 117)
        Me.tbBackBy.Name = "tbBackBy"
        Me.tbBackBy.Size = New System.Drawing.Size(46, 20)
        Me.tbBackBy.TabIndex = 32
        Me.tbBackBy.Text = "01:00"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(12, 120)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(98, 13)
        Me.Label20.TabIndex = 29
        Me.Label20.Text = "Clocks Go Back by"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(555, 115)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(46, 20)
        Me.TextBox7.TabIndex = 37
        Me.TextBox7.Text = "01:00"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(533, 119)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(16, 13)
        Me.Label21.TabIndex = 27
        Me.Label21.Text = "at"
        '
        'ComboBox10
        '
        Me.ComboBox10.FormattingEnabled = True
        Me.ComboBox10.Items.AddRange(New Object() {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"})
        Me.ComboBox10.Location = New System.Drawing.Point(461, 115)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox10.TabIndex = 36
        '
        'ComboBox11
        '
        Me.ComboBox11.FormattingEnabled = True
        Me.ComboBox11.Items.AddRange(New Object() {"Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"})
        Me.ComboBox11.Location = New System.Drawing.Point(389, 116)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox11.TabIndex = 35
        '
        'ComboBox14
        '
        Me.ComboBox14.FormattingEnabled = True
        Me.ComboBox14.Items.AddRange(New Object() {"First", "Second", "Third", "Fourth", "Fifth", "Last"})
        Me.ComboBox14.Location = New System.Drawing.Point(300, 116)
        Me.ComboBox14.Name = "ComboBox14"
        Me.ComboBox14.Size = New System.Drawing.Size(83, 21)
        Me.ComboBox14.TabIndex = 34
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(607, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "local time"
        '
        'cbForward
        '
        Me.cbForward.FormattingEnabled = True
        Me.cbForward.Items.AddRange(New Object() {"1st", "2nd", "3rd", "4th", "5th", "6th", "7th", "8th", "9th", "10th", "11th", "12th", "13th", "14th", "15th", "16th", "17th", "18th", "19th", "20th", "21st", "22nd", "23rd", "24th", "25th", "26th", "27th", "28th", "29th", "30th", "31st"})
        Me.cbForward.Location = New System.Drawing.Point(229, 90)
        Me.cbForward.Name = "cbForward"
        Me.cbForward.Size = New System.Drawing.Size(66, 21)
        Me.cbForward.TabIndex = 27
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(12, 22)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(53, 13)
        Me.Label22.TabIndex = 21
        Me.Label22.Text = "Timezone"
        '
        'cbTimeZone
        '
        Me.cbTimeZone.FormattingEnabled = True
        Me.cbTimeZone.Items.AddRange(New Object() {"First", "Second", "Third", "Fourth", "Fifth", "Last"})
        Me.cbTimeZone.Location = New System.Drawing.Point(15, 38)
        Me.cbTimeZone.Name = "cbTimeZone"
        Me.cbTimeZone.Size = New System.Drawing.Size(253, 21)
        Me.cbTimeZone.TabIndex = 21
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(183, 94)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 13)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "on the "
        '
        'tbForwardBy
        '
        Me.tbForwardBy.Location = New System.Drawing.Point(131, 91)
        Me.tbForwardBy.Name = "tbForwardBy"
        Me.tbForwardBy.Size = New System.Drawing.Size(46, 20)
        Me.tbForwardBy.TabIndex = 26
        Me.tbForwardBy.Text = "01:00"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 94)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(108, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Clocks Go Foward by"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(555, 89)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(46, 20)
        Me.TextBox3.TabIndex = 31
        Me.TextBox3.Text = "01:00"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(533, 93)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "at"
        '
        'ComboBox8
        '
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Items.AddRange(New Object() {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"})
        Me.ComboBox8.Location = New System.Drawing.Point(461, 89)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox8.TabIndex = 30
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"})
        Me.ComboBox3.Location = New System.Drawing.Point(389, 90)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(66, 21)
        Me.ComboBox3.TabIndex = 29
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"First", "Second", "Third", "Fourth", "Fifth", "Last"})
        Me.ComboBox1.Location = New System.Drawing.Point(300, 90)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(83, 21)
        Me.ComboBox1.TabIndex = 28
        '
        'cbUseSummerTime
        '
        Me.cbUseSummerTime.AutoSize = True
        Me.cbUseSummerTime.Location = New System.Drawing.Point(15, 65)
        Me.cbUseSummerTime.Name = "cbUseSummerTime"
        Me.cbUseSummerTime.Size = New System.Drawing.Size(112, 17)
        Me.cbUseSummerTime.TabIndex = 25
        Me.cbUseSummerTime.Text = "Use Summer Time"
        Me.cbUseSummerTime.UseVisualStyleBackColor = True
        '
        'GBsettingsMisc
        '
        Me.GBsettingsMisc.Controls.Add(Me.cbResumeAfterOverride)
        Me.GBsettingsMisc.Location = New System.Drawing.Point(450, 204)
        Me.GBsettingsMisc.Name = "GBsettingsMisc"
        Me.GBsettingsMisc.Size = New System.Drawing.Size(168, 134)
        Me.GBsettingsMisc.TabIndex = 8
        Me.GBsettingsMisc.TabStop = False
        Me.GBsettingsMisc.Text = "Misc"
        '
        'cbResumeAfterOverride
        '
        Me.cbResumeAfterOverride.AutoSize = True
        Me.cbResumeAfterOverride.Location = New System.Drawing.Point(15, 20)
        Me.cbResumeAfterOverride.Name = "cbResumeAfterOverride"
        Me.cbResumeAfterOverride.Size = New System.Drawing.Size(132, 17)
        Me.cbResumeAfterOverride.TabIndex = 17
        Me.cbResumeAfterOverride.Text = "Resume after Override"
        Me.cbResumeAfterOverride.UseVisualStyleBackColor = True
        '
        'GBsettingsDMXchannels
        '
        Me.GBsettingsDMXchannels.Controls.Add(Me.rbDMX32)
        Me.GBsettingsDMXchannels.Controls.Add(Me.rbDMX64)
        Me.GBsettingsDMXchannels.Controls.Add(Me.rbDMX512)
        Me.GBsettingsDMXchannels.Controls.Add(Me.rbDMX256)
        Me.GBsettingsDMXchannels.Controls.Add(Me.rbDMX128)
        Me.GBsettingsDMXchannels.Location = New System.Drawing.Point(256, 204)
        Me.GBsettingsDMXchannels.Name = "GBsettingsDMXchannels"
        Me.GBsettingsDMXchannels.Size = New System.Drawing.Size(188, 134)
        Me.GBsettingsDMXchannels.TabIndex = 6
        Me.GBsettingsDMXchannels.TabStop = False
        Me.GBsettingsDMXchannels.Text = "DMX Channels"
        '
        'rbDMX32
        '
        Me.rbDMX32.AutoSize = True
        Me.rbDMX32.Location = New System.Drawing.Point(15, 22)
        Me.rbDMX32.Name = "rbDMX32"
        Me.rbDMX32.Size = New System.Drawing.Size(120, 17)
        Me.rbDMX32.TabIndex = 15
        Me.rbDMX32.Text = "32CH / 512 Scenes"
        Me.rbDMX32.UseVisualStyleBackColor = True
        '
        'rbDMX64
        '
        Me.rbDMX64.AutoSize = True
        Me.rbDMX64.Location = New System.Drawing.Point(15, 42)
        Me.rbDMX64.Name = "rbDMX64"
        Me.rbDMX64.Size = New System.Drawing.Size(120, 17)
        Me.rbDMX64.TabIndex = 14
        Me.rbDMX64.Text = "64CH / 512 Scenes"
        Me.rbDMX64.UseVisualStyleBackColor = True
        '
        'rbDMX512
        '
        Me.rbDMX512.AutoSize = True
        Me.rbDMX512.Location = New System.Drawing.Point(15, 102)
        Me.rbDMX512.Name = "rbDMX512"
        Me.rbDMX512.Size = New System.Drawing.Size(126, 17)
        Me.rbDMX512.TabIndex = 13
        Me.rbDMX512.Text = "512CH / 110 Scenes"
        Me.rbDMX512.UseVisualStyleBackColor = True
        '
        'rbDMX256
        '
        Me.rbDMX256.AutoSize = True
        Me.rbDMX256.Checked = True
        Me.rbDMX256.Location = New System.Drawing.Point(15, 82)
        Me.rbDMX256.Name = "rbDMX256"
        Me.rbDMX256.Size = New System.Drawing.Size(126, 17)
        Me.rbDMX256.TabIndex = 13
        Me.rbDMX256.TabStop = True
        Me.rbDMX256.Text = "256CH / 215 Scenes"
        Me.rbDMX256.UseVisualStyleBackColor = True
        '
        'rbDMX128
        '
        Me.rbDMX128.AutoSize = True
        Me.rbDMX128.Location = New System.Drawing.Point(15, 62)
        Me.rbDMX128.Name = "rbDMX128"
        Me.rbDMX128.Size = New System.Drawing.Size(126, 17)
        Me.rbDMX128.TabIndex = 13
        Me.rbDMX128.Text = "128CH / 409 Scenes"
        Me.rbDMX128.UseVisualStyleBackColor = True
        '
        'TabInputTriggers
        '
        Me.TabInputTriggers.Location = New System.Drawing.Point(4, 22)
        Me.TabInputTriggers.Name = "TabInputTriggers"
        Me.TabInputTriggers.Size = New System.Drawing.Size(934, 581)
        Me.TabInputTriggers.TabIndex = 5
        Me.TabInputTriggers.Text = "Input Triggers"
        Me.TabInputTriggers.UseVisualStyleBackColor = True
        '
        'TabScheduler
        '
        Me.TabScheduler.Controls.Add(Me.rbScheduleAdvanced)
        Me.TabScheduler.Controls.Add(Me.rbScheduleBasic)
        Me.TabScheduler.Controls.Add(Me.rbScheduleDisable)
        Me.TabScheduler.Controls.Add(Me.Label14)
        Me.TabScheduler.Controls.Add(Me.lbScheduler)
        Me.TabScheduler.Controls.Add(Me.pnlScheduleAdvanced)
        Me.TabScheduler.Controls.Add(Me.pnlScheduleBasic)
        Me.TabScheduler.Location = New System.Drawing.Point(4, 22)
        Me.TabScheduler.Name = "TabScheduler"
        Me.TabScheduler.Size = New System.Drawing.Size(934, 581)
        Me.TabScheduler.TabIndex = 1
        Me.TabScheduler.Text = "Scheduler"
        Me.TabScheduler.UseVisualStyleBackColor = True
        '
        'rbScheduleAdvanced
        '
        Me.rbScheduleAdvanced.AutoSize = True
        Me.rbScheduleAdvanced.Location = New System.Drawing.Point(126, 259)
        Me.rbScheduleAdvanced.Name = "rbScheduleAdvanced"
        Me.rbScheduleAdvanced.Size = New System.Drawing.Size(74, 17)
        Me.rbScheduleAdvanced.TabIndex = 57
        Me.rbScheduleAdvanced.TabStop = True
        Me.rbScheduleAdvanced.Text = "Advanced"
        Me.rbScheduleAdvanced.UseVisualStyleBackColor = True
        '
        'rbScheduleBasic
        '
        Me.rbScheduleBasic.AutoSize = True
        Me.rbScheduleBasic.Location = New System.Drawing.Point(70, 259)
        Me.rbScheduleBasic.Name = "rbScheduleBasic"
        Me.rbScheduleBasic.Size = New System.Drawing.Size(51, 17)
        Me.rbScheduleBasic.TabIndex = 56
        Me.rbScheduleBasic.TabStop = True
        Me.rbScheduleBasic.Text = "Basic"
        Me.rbScheduleBasic.UseVisualStyleBackColor = True
        '
        'rbScheduleDisable
        '
        Me.rbScheduleDisable.AutoSize = True
        Me.rbScheduleDisable.Location = New System.Drawing.Point(11, 259)
        Me.rbScheduleDisable.Name = "rbScheduleDisable"
        Me.rbScheduleDisable.Size = New System.Drawing.Size(60, 17)
        Me.rbScheduleDisable.TabIndex = 55
        Me.rbScheduleDisable.TabStop = True
        Me.rbScheduleDisable.Text = "Disable"
        Me.rbScheduleDisable.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 12)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(71, 13)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "Schedule List"
        '
        'lbScheduler
        '
        Me.lbScheduler.FormattingEnabled = True
        Me.lbScheduler.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16"})
        Me.lbScheduler.Location = New System.Drawing.Point(11, 28)
        Me.lbScheduler.Name = "lbScheduler"
        Me.lbScheduler.Size = New System.Drawing.Size(447, 212)
        Me.lbScheduler.TabIndex = 22
        '
        'pnlScheduleAdvanced
        '
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleDaysOfMonthInvert)
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleDaysOfMonthNone)
        Me.pnlScheduleAdvanced.Controls.Add(Me.clbScheduleHours)
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleDaysOfMonthAll)
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleHours)
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleDaysOfMonth)
        Me.pnlScheduleAdvanced.Controls.Add(Me.clbScheduleMinutes)
        Me.pnlScheduleAdvanced.Controls.Add(Me.clbScheduleDaysOfMonth)
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleMinutes)
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleHoursAll)
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleMinutesInvert)
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleHoursNone)
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleMinutesNone)
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleHoursInvert)
        Me.pnlScheduleAdvanced.Controls.Add(Me.lblScheduleMinutesAll)
        Me.pnlScheduleAdvanced.Location = New System.Drawing.Point(249, 259)
        Me.pnlScheduleAdvanced.Name = "pnlScheduleAdvanced"
        Me.pnlScheduleAdvanced.Size = New System.Drawing.Size(431, 292)
        Me.pnlScheduleAdvanced.TabIndex = 53
        '
        'lblScheduleDaysOfMonthInvert
        '
        Me.lblScheduleDaysOfMonthInvert.AutoSize = True
        Me.lblScheduleDaysOfMonthInvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleDaysOfMonthInvert.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleDaysOfMonthInvert.Location = New System.Drawing.Point(174, 7)
        Me.lblScheduleDaysOfMonthInvert.Name = "lblScheduleDaysOfMonthInvert"
        Me.lblScheduleDaysOfMonthInvert.Size = New System.Drawing.Size(34, 13)
        Me.lblScheduleDaysOfMonthInvert.TabIndex = 52
        Me.lblScheduleDaysOfMonthInvert.Text = "Invert"
        '
        'lblScheduleDaysOfMonthNone
        '
        Me.lblScheduleDaysOfMonthNone.AutoSize = True
        Me.lblScheduleDaysOfMonthNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleDaysOfMonthNone.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleDaysOfMonthNone.Location = New System.Drawing.Point(135, 7)
        Me.lblScheduleDaysOfMonthNone.Name = "lblScheduleDaysOfMonthNone"
        Me.lblScheduleDaysOfMonthNone.Size = New System.Drawing.Size(33, 13)
        Me.lblScheduleDaysOfMonthNone.TabIndex = 51
        Me.lblScheduleDaysOfMonthNone.Text = "None"
        '
        'clbScheduleHours
        '
        Me.clbScheduleHours.CheckOnClick = True
        Me.clbScheduleHours.ColumnWidth = 50
        Me.clbScheduleHours.FormattingEnabled = True
        Me.clbScheduleHours.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23"})
        Me.clbScheduleHours.Location = New System.Drawing.Point(3, 169)
        Me.clbScheduleHours.MultiColumn = True
        Me.clbScheduleHours.Name = "clbScheduleHours"
        Me.clbScheduleHours.Size = New System.Drawing.Size(206, 94)
        Me.clbScheduleHours.TabIndex = 28
        '
        'lblScheduleDaysOfMonthAll
        '
        Me.lblScheduleDaysOfMonthAll.AutoSize = True
        Me.lblScheduleDaysOfMonthAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleDaysOfMonthAll.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleDaysOfMonthAll.Location = New System.Drawing.Point(111, 7)
        Me.lblScheduleDaysOfMonthAll.Name = "lblScheduleDaysOfMonthAll"
        Me.lblScheduleDaysOfMonthAll.Size = New System.Drawing.Size(18, 13)
        Me.lblScheduleDaysOfMonthAll.TabIndex = 50
        Me.lblScheduleDaysOfMonthAll.Text = "All"
        '
        'lblScheduleHours
        '
        Me.lblScheduleHours.AutoSize = True
        Me.lblScheduleHours.Location = New System.Drawing.Point(0, 153)
        Me.lblScheduleHours.Name = "lblScheduleHours"
        Me.lblScheduleHours.Size = New System.Drawing.Size(69, 13)
        Me.lblScheduleHours.TabIndex = 29
        Me.lblScheduleHours.Text = "Hours of Day"
        '
        'lblScheduleDaysOfMonth
        '
        Me.lblScheduleDaysOfMonth.AutoSize = True
        Me.lblScheduleDaysOfMonth.Location = New System.Drawing.Point(0, 7)
        Me.lblScheduleDaysOfMonth.Name = "lblScheduleDaysOfMonth"
        Me.lblScheduleDaysOfMonth.Size = New System.Drawing.Size(76, 13)
        Me.lblScheduleDaysOfMonth.TabIndex = 27
        Me.lblScheduleDaysOfMonth.Text = "Days of Month"
        '
        'clbScheduleMinutes
        '
        Me.clbScheduleMinutes.CheckOnClick = True
        Me.clbScheduleMinutes.ColumnWidth = 50
        Me.clbScheduleMinutes.FormattingEnabled = True
        Me.clbScheduleMinutes.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59"})
        Me.clbScheduleMinutes.Location = New System.Drawing.Point(215, 23)
        Me.clbScheduleMinutes.MultiColumn = True
        Me.clbScheduleMinutes.Name = "clbScheduleMinutes"
        Me.clbScheduleMinutes.Size = New System.Drawing.Size(206, 229)
        Me.clbScheduleMinutes.TabIndex = 30
        '
        'clbScheduleDaysOfMonth
        '
        Me.clbScheduleDaysOfMonth.CheckOnClick = True
        Me.clbScheduleDaysOfMonth.ColumnWidth = 50
        Me.clbScheduleDaysOfMonth.FormattingEnabled = True
        Me.clbScheduleDaysOfMonth.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31"})
        Me.clbScheduleDaysOfMonth.Location = New System.Drawing.Point(3, 23)
        Me.clbScheduleDaysOfMonth.MultiColumn = True
        Me.clbScheduleDaysOfMonth.Name = "clbScheduleDaysOfMonth"
        Me.clbScheduleDaysOfMonth.Size = New System.Drawing.Size(206, 124)
        Me.clbScheduleDaysOfMonth.TabIndex = 26
        '
        'lblScheduleMinutes
        '
        Me.lblScheduleMinutes.AutoSize = True
        Me.lblScheduleMinutes.Location = New System.Drawing.Point(214, 7)
        Me.lblScheduleMinutes.Name = "lblScheduleMinutes"
        Me.lblScheduleMinutes.Size = New System.Drawing.Size(82, 13)
        Me.lblScheduleMinutes.TabIndex = 31
        Me.lblScheduleMinutes.Text = "Minutes of Hour"
        '
        'lblScheduleHoursAll
        '
        Me.lblScheduleHoursAll.AutoSize = True
        Me.lblScheduleHoursAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleHoursAll.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleHoursAll.Location = New System.Drawing.Point(112, 153)
        Me.lblScheduleHoursAll.Name = "lblScheduleHoursAll"
        Me.lblScheduleHoursAll.Size = New System.Drawing.Size(18, 13)
        Me.lblScheduleHoursAll.TabIndex = 38
        Me.lblScheduleHoursAll.Text = "All"
        '
        'lblScheduleMinutesInvert
        '
        Me.lblScheduleMinutesInvert.AutoSize = True
        Me.lblScheduleMinutesInvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleMinutesInvert.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleMinutesInvert.Location = New System.Drawing.Point(387, 7)
        Me.lblScheduleMinutesInvert.Name = "lblScheduleMinutesInvert"
        Me.lblScheduleMinutesInvert.Size = New System.Drawing.Size(34, 13)
        Me.lblScheduleMinutesInvert.TabIndex = 43
        Me.lblScheduleMinutesInvert.Text = "Invert"
        '
        'lblScheduleHoursNone
        '
        Me.lblScheduleHoursNone.AutoSize = True
        Me.lblScheduleHoursNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleHoursNone.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleHoursNone.Location = New System.Drawing.Point(136, 153)
        Me.lblScheduleHoursNone.Name = "lblScheduleHoursNone"
        Me.lblScheduleHoursNone.Size = New System.Drawing.Size(33, 13)
        Me.lblScheduleHoursNone.TabIndex = 39
        Me.lblScheduleHoursNone.Text = "None"
        '
        'lblScheduleMinutesNone
        '
        Me.lblScheduleMinutesNone.AutoSize = True
        Me.lblScheduleMinutesNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleMinutesNone.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleMinutesNone.Location = New System.Drawing.Point(348, 7)
        Me.lblScheduleMinutesNone.Name = "lblScheduleMinutesNone"
        Me.lblScheduleMinutesNone.Size = New System.Drawing.Size(33, 13)
        Me.lblScheduleMinutesNone.TabIndex = 42
        Me.lblScheduleMinutesNone.Text = "None"
        '
        'lblScheduleHoursInvert
        '
        Me.lblScheduleHoursInvert.AutoSize = True
        Me.lblScheduleHoursInvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleHoursInvert.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleHoursInvert.Location = New System.Drawing.Point(175, 153)
        Me.lblScheduleHoursInvert.Name = "lblScheduleHoursInvert"
        Me.lblScheduleHoursInvert.Size = New System.Drawing.Size(34, 13)
        Me.lblScheduleHoursInvert.TabIndex = 40
        Me.lblScheduleHoursInvert.Text = "Invert"
        '
        'lblScheduleMinutesAll
        '
        Me.lblScheduleMinutesAll.AutoSize = True
        Me.lblScheduleMinutesAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleMinutesAll.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleMinutesAll.Location = New System.Drawing.Point(324, 7)
        Me.lblScheduleMinutesAll.Name = "lblScheduleMinutesAll"
        Me.lblScheduleMinutesAll.Size = New System.Drawing.Size(18, 13)
        Me.lblScheduleMinutesAll.TabIndex = 41
        Me.lblScheduleMinutesAll.Text = "All"
        '
        'pnlScheduleBasic
        '
        Me.pnlScheduleBasic.Controls.Add(Me.lblScheduleWeekdaysInvert)
        Me.pnlScheduleBasic.Controls.Add(Me.tbScheduleName)
        Me.pnlScheduleBasic.Controls.Add(Me.lblScheduleWeekdaysNone)
        Me.pnlScheduleBasic.Controls.Add(Me.Label10)
        Me.pnlScheduleBasic.Controls.Add(Me.lblScheduleWeekdaysAll)
        Me.pnlScheduleBasic.Controls.Add(Me.Label2)
        Me.pnlScheduleBasic.Controls.Add(Me.cboScheduleAction)
        Me.pnlScheduleBasic.Controls.Add(Me.tbScheduleTime)
        Me.pnlScheduleBasic.Controls.Add(Me.tbScheduleFadeOverride)
        Me.pnlScheduleBasic.Controls.Add(Me.lblScheduleTime)
        Me.pnlScheduleBasic.Controls.Add(Me.cboScheduleScene)
        Me.pnlScheduleBasic.Controls.Add(Me.clbScheduleWeekdays)
        Me.pnlScheduleBasic.Controls.Add(Me.lblScheduleWeekdays)
        Me.pnlScheduleBasic.Controls.Add(Me.Label15)
        Me.pnlScheduleBasic.Controls.Add(Me.Label4)
        Me.pnlScheduleBasic.Location = New System.Drawing.Point(11, 282)
        Me.pnlScheduleBasic.Name = "pnlScheduleBasic"
        Me.pnlScheduleBasic.Size = New System.Drawing.Size(232, 269)
        Me.pnlScheduleBasic.TabIndex = 54
        '
        'lblScheduleWeekdaysInvert
        '
        Me.lblScheduleWeekdaysInvert.AutoSize = True
        Me.lblScheduleWeekdaysInvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleWeekdaysInvert.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleWeekdaysInvert.Location = New System.Drawing.Point(133, 175)
        Me.lblScheduleWeekdaysInvert.Name = "lblScheduleWeekdaysInvert"
        Me.lblScheduleWeekdaysInvert.Size = New System.Drawing.Size(34, 13)
        Me.lblScheduleWeekdaysInvert.TabIndex = 46
        Me.lblScheduleWeekdaysInvert.Text = "Invert"
        '
        'tbScheduleName
        '
        Me.tbScheduleName.Location = New System.Drawing.Point(59, 13)
        Me.tbScheduleName.Name = "tbScheduleName"
        Me.tbScheduleName.Size = New System.Drawing.Size(156, 20)
        Me.tbScheduleName.TabIndex = 14
        Me.tbScheduleName.Text = "ZZZZZZZZZZZZZZZA"
        '
        'lblScheduleWeekdaysNone
        '
        Me.lblScheduleWeekdaysNone.AutoSize = True
        Me.lblScheduleWeekdaysNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleWeekdaysNone.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleWeekdaysNone.Location = New System.Drawing.Point(94, 175)
        Me.lblScheduleWeekdaysNone.Name = "lblScheduleWeekdaysNone"
        Me.lblScheduleWeekdaysNone.Size = New System.Drawing.Size(33, 13)
        Me.lblScheduleWeekdaysNone.TabIndex = 45
        Me.lblScheduleWeekdaysNone.Text = "None"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Name"
        '
        'lblScheduleWeekdaysAll
        '
        Me.lblScheduleWeekdaysAll.AutoSize = True
        Me.lblScheduleWeekdaysAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScheduleWeekdaysAll.ForeColor = System.Drawing.Color.Blue
        Me.lblScheduleWeekdaysAll.Location = New System.Drawing.Point(70, 175)
        Me.lblScheduleWeekdaysAll.Name = "lblScheduleWeekdaysAll"
        Me.lblScheduleWeekdaysAll.Size = New System.Drawing.Size(18, 13)
        Me.lblScheduleWeekdaysAll.TabIndex = 44
        Me.lblScheduleWeekdaysAll.Text = "All"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Action"
        '
        'cboScheduleAction
        '
        Me.cboScheduleAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScheduleAction.Location = New System.Drawing.Point(59, 39)
        Me.cboScheduleAction.Name = "cboScheduleAction"
        Me.cboScheduleAction.Size = New System.Drawing.Size(156, 21)
        Me.cboScheduleAction.TabIndex = 16
        '
        'tbScheduleTime
        '
        Me.tbScheduleTime.Location = New System.Drawing.Point(118, 120)
        Me.tbScheduleTime.Name = "tbScheduleTime"
        Me.tbScheduleTime.Size = New System.Drawing.Size(97, 20)
        Me.tbScheduleTime.TabIndex = 32
        Me.tbScheduleTime.Text = "00:00:00"
        '
        'tbScheduleFadeOverride
        '
        Me.tbScheduleFadeOverride.Location = New System.Drawing.Point(118, 94)
        Me.tbScheduleFadeOverride.Name = "tbScheduleFadeOverride"
        Me.tbScheduleFadeOverride.Size = New System.Drawing.Size(97, 20)
        Me.tbScheduleFadeOverride.TabIndex = 25
        '
        'lblScheduleTime
        '
        Me.lblScheduleTime.Location = New System.Drawing.Point(3, 123)
        Me.lblScheduleTime.Name = "lblScheduleTime"
        Me.lblScheduleTime.Size = New System.Drawing.Size(93, 30)
        Me.lblScheduleTime.TabIndex = 35
        Me.lblScheduleTime.Text = "Trigger Time (HH:MM:SS)"
        '
        'cboScheduleScene
        '
        Me.cboScheduleScene.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScheduleScene.Location = New System.Drawing.Point(59, 66)
        Me.cboScheduleScene.Name = "cboScheduleScene"
        Me.cboScheduleScene.Size = New System.Drawing.Size(156, 21)
        Me.cboScheduleScene.TabIndex = 10
        '
        'clbScheduleWeekdays
        '
        Me.clbScheduleWeekdays.CheckOnClick = True
        Me.clbScheduleWeekdays.ColumnWidth = 50
        Me.clbScheduleWeekdays.FormattingEnabled = True
        Me.clbScheduleWeekdays.Items.AddRange(New Object() {"Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"})
        Me.clbScheduleWeekdays.Location = New System.Drawing.Point(6, 191)
        Me.clbScheduleWeekdays.MultiColumn = True
        Me.clbScheduleWeekdays.Name = "clbScheduleWeekdays"
        Me.clbScheduleWeekdays.Size = New System.Drawing.Size(161, 49)
        Me.clbScheduleWeekdays.TabIndex = 32
        '
        'lblScheduleWeekdays
        '
        Me.lblScheduleWeekdays.AutoSize = True
        Me.lblScheduleWeekdays.Location = New System.Drawing.Point(3, 175)
        Me.lblScheduleWeekdays.Name = "lblScheduleWeekdays"
        Me.lblScheduleWeekdays.Size = New System.Drawing.Size(46, 13)
        Me.lblScheduleWeekdays.TabIndex = 24
        Me.lblScheduleWeekdays.Text = "on Days"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 97)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 13)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "Fade Override Time"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Scene"
        '
        'TabApplicationLog
        '
        Me.TabApplicationLog.Controls.Add(Me.GroupBox2)
        Me.TabApplicationLog.Location = New System.Drawing.Point(4, 22)
        Me.TabApplicationLog.Name = "TabApplicationLog"
        Me.TabApplicationLog.Size = New System.Drawing.Size(934, 581)
        Me.TabApplicationLog.TabIndex = 6
        Me.TabApplicationLog.Text = "Application Log"
        Me.TabApplicationLog.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lbLog)
        Me.GroupBox2.Controls.Add(Me.btnClearLog)
        Me.GroupBox2.Controls.Add(Me.btnCopyLog)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 7)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(927, 571)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Application Log"
        '
        'lbLog
        '
        Me.lbLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbLog.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLog.FormattingEnabled = True
        Me.lbLog.ItemHeight = 14
        Me.lbLog.Location = New System.Drawing.Point(12, 19)
        Me.lbLog.Name = "lbLog"
        Me.lbLog.Size = New System.Drawing.Size(901, 508)
        Me.lbLog.TabIndex = 6
        '
        'btnClearLog
        '
        Me.btnClearLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClearLog.Location = New System.Drawing.Point(124, 542)
        Me.btnClearLog.Name = "btnClearLog"
        Me.btnClearLog.Size = New System.Drawing.Size(106, 23)
        Me.btnClearLog.TabIndex = 7
        Me.btnClearLog.Text = "Clear Log"
        Me.btnClearLog.UseVisualStyleBackColor = True
        '
        'btnCopyLog
        '
        Me.btnCopyLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCopyLog.Location = New System.Drawing.Point(12, 542)
        Me.btnCopyLog.Name = "btnCopyLog"
        Me.btnCopyLog.Size = New System.Drawing.Size(106, 23)
        Me.btnCopyLog.TabIndex = 8
        Me.btnCopyLog.Text = "Copy To Clipboard"
        Me.btnCopyLog.UseVisualStyleBackColor = True
        '
        'TabFactory
        '
        Me.TabFactory.Controls.Add(Me.btnTest)
        Me.TabFactory.Controls.Add(Me.cbStopClock)
        Me.TabFactory.Controls.Add(Me.Label12)
        Me.TabFactory.Controls.Add(Me.txtClockCal)
        Me.TabFactory.Controls.Add(Me.txtFactoryADCvalues)
        Me.TabFactory.Controls.Add(Me.btnFactoryReadADCinputs)
        Me.TabFactory.Controls.Add(Me.Label8)
        Me.TabFactory.Controls.Add(Me.txtMemoryView)
        Me.TabFactory.Controls.Add(Me.btnGetTime)
        Me.TabFactory.Controls.Add(Me.btnSetTime)
        Me.TabFactory.Controls.Add(Me.Label6)
        Me.TabFactory.Controls.Add(Me.txtDeviceClock)
        Me.TabFactory.Controls.Add(Me.Label5)
        Me.TabFactory.Controls.Add(Me.txtSystemClock)
        Me.TabFactory.Controls.Add(Me.Label1)
        Me.TabFactory.Controls.Add(Me.txtSerialNo)
        Me.TabFactory.Controls.Add(Me.btnUpdate)
        Me.TabFactory.Location = New System.Drawing.Point(4, 22)
        Me.TabFactory.Name = "TabFactory"
        Me.TabFactory.Size = New System.Drawing.Size(934, 581)
        Me.TabFactory.TabIndex = 4
        Me.TabFactory.Text = "Factory"
        Me.TabFactory.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(567, 75)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(75, 23)
        Me.btnTest.TabIndex = 27
        Me.btnTest.Text = "Test"
        '
        'cbStopClock
        '
        Me.cbStopClock.AutoSize = True
        Me.cbStopClock.Location = New System.Drawing.Point(321, 31)
        Me.cbStopClock.Name = "cbStopClock"
        Me.cbStopClock.Size = New System.Drawing.Size(48, 17)
        Me.cbStopClock.TabIndex = 26
        Me.cbStopClock.Text = "Stop"
        Me.cbStopClock.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(248, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(86, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Calibration Value"
        '
        'txtClockCal
        '
        Me.txtClockCal.Location = New System.Drawing.Point(246, 29)
        Me.txtClockCal.Name = "txtClockCal"
        Me.txtClockCal.Size = New System.Drawing.Size(57, 20)
        Me.txtClockCal.TabIndex = 24
        '
        'txtFactoryADCvalues
        '
        Me.txtFactoryADCvalues.Enabled = False
        Me.txtFactoryADCvalues.Location = New System.Drawing.Point(375, 10)
        Me.txtFactoryADCvalues.Multiline = True
        Me.txtFactoryADCvalues.Name = "txtFactoryADCvalues"
        Me.txtFactoryADCvalues.Size = New System.Drawing.Size(178, 59)
        Me.txtFactoryADCvalues.TabIndex = 23
        Me.txtFactoryADCvalues.Text = "I/P 1: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "I/P 2: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "I/P 3: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "I/P " & _
            "4: "
        '
        'btnFactoryReadADCinputs
        '
        Me.btnFactoryReadADCinputs.Location = New System.Drawing.Point(375, 75)
        Me.btnFactoryReadADCinputs.Name = "btnFactoryReadADCinputs"
        Me.btnFactoryReadADCinputs.Size = New System.Drawing.Size(186, 23)
        Me.btnFactoryReadADCinputs.TabIndex = 22
        Me.btnFactoryReadADCinputs.Text = "Read ADC Inputs"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(14, 113)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 16)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Memory Map"
        '
        'txtMemoryView
        '
        Me.txtMemoryView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMemoryView.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMemoryView.Location = New System.Drawing.Point(17, 132)
        Me.txtMemoryView.Multiline = True
        Me.txtMemoryView.Name = "txtMemoryView"
        Me.txtMemoryView.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMemoryView.Size = New System.Drawing.Size(909, 433)
        Me.txtMemoryView.TabIndex = 20
        Me.txtMemoryView.Text = "txtMemoryView"
        '
        'btnGetTime
        '
        Me.btnGetTime.Location = New System.Drawing.Point(249, 55)
        Me.btnGetTime.Name = "btnGetTime"
        Me.btnGetTime.Size = New System.Drawing.Size(54, 23)
        Me.btnGetTime.TabIndex = 19
        Me.btnGetTime.Text = "Read"
        '
        'btnSetTime
        '
        Me.btnSetTime.Location = New System.Drawing.Point(309, 55)
        Me.btnSetTime.Name = "btnSetTime"
        Me.btnSetTime.Size = New System.Drawing.Size(60, 23)
        Me.btnSetTime.TabIndex = 18
        Me.btnSetTime.Text = "Set"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(114, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Device Clock"
        '
        'txtDeviceClock
        '
        Me.txtDeviceClock.Enabled = False
        Me.txtDeviceClock.Location = New System.Drawing.Point(114, 71)
        Me.txtDeviceClock.Name = "txtDeviceClock"
        Me.txtDeviceClock.Size = New System.Drawing.Size(120, 20)
        Me.txtDeviceClock.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(114, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "System Clock"
        '
        'txtSystemClock
        '
        Me.txtSystemClock.Enabled = False
        Me.txtSystemClock.Location = New System.Drawing.Point(114, 29)
        Me.txtSystemClock.Name = "txtSystemClock"
        Me.txtSystemClock.Size = New System.Drawing.Size(120, 20)
        Me.txtSystemClock.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Serial Number"
        '
        'txtSerialNo
        '
        Me.txtSerialNo.Location = New System.Drawing.Point(8, 29)
        Me.txtSerialNo.Name = "txtSerialNo"
        Me.txtSerialNo.Size = New System.Drawing.Size(100, 20)
        Me.txtSerialNo.TabIndex = 11
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(8, 55)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdate.TabIndex = 12
        Me.btnUpdate.Text = "Update"
        '
        'ToolStripMode
        '
        Me.ToolStripMode.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripBtnModeReset, Me.ToolStripBtnModeOffline, Me.ToolStripBtnModeOnline, Me.ToolStripBtnModeBackup, Me.ToolStripSeparator1, Me.ToolStripBtnModeDMXpreview, Me.ToolStripBtnModeDMXcapture, Me.ToolStripBtnModeDMXcaptureInsert, Me.ToolStripSeparator2, Me.ToolStripBtnGOnext, Me.ToolStripBtnGOback, Me.ToolStripBtnPause, Me.ToolStripBtnResume, Me.ToolStripBtnTogglePauseResume, Me.ToolStripBtnGOTO, Me.ToolStripTxtGotoSceneNumber})
        Me.ToolStripMode.Location = New System.Drawing.Point(0, 24)
        Me.ToolStripMode.Name = "ToolStripMode"
        Me.ToolStripMode.Size = New System.Drawing.Size(953, 25)
        Me.ToolStripMode.TabIndex = 55
        Me.ToolStripMode.Text = "ToolStrip1"
        '
        'ToolStripBtnModeReset
        '
        Me.ToolStripBtnModeReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnModeReset.Image = CType(resources.GetObject("ToolStripBtnModeReset.Image"), System.Drawing.Image)
        Me.ToolStripBtnModeReset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnModeReset.Name = "ToolStripBtnModeReset"
        Me.ToolStripBtnModeReset.Size = New System.Drawing.Size(39, 22)
        Me.ToolStripBtnModeReset.Text = "Reset"
        '
        'ToolStripBtnModeOffline
        '
        Me.ToolStripBtnModeOffline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnModeOffline.Image = CType(resources.GetObject("ToolStripBtnModeOffline.Image"), System.Drawing.Image)
        Me.ToolStripBtnModeOffline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnModeOffline.Name = "ToolStripBtnModeOffline"
        Me.ToolStripBtnModeOffline.Size = New System.Drawing.Size(43, 22)
        Me.ToolStripBtnModeOffline.Text = "Offline"
        '
        'ToolStripBtnModeOnline
        '
        Me.ToolStripBtnModeOnline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnModeOnline.Image = CType(resources.GetObject("ToolStripBtnModeOnline.Image"), System.Drawing.Image)
        Me.ToolStripBtnModeOnline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnModeOnline.Name = "ToolStripBtnModeOnline"
        Me.ToolStripBtnModeOnline.Size = New System.Drawing.Size(41, 22)
        Me.ToolStripBtnModeOnline.Text = "Online"
        '
        'ToolStripBtnModeBackup
        '
        Me.ToolStripBtnModeBackup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnModeBackup.Image = CType(resources.GetObject("ToolStripBtnModeBackup.Image"), System.Drawing.Image)
        Me.ToolStripBtnModeBackup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnModeBackup.Name = "ToolStripBtnModeBackup"
        Me.ToolStripBtnModeBackup.Size = New System.Drawing.Size(45, 22)
        Me.ToolStripBtnModeBackup.Text = "Backup"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripBtnModeDMXpreview
        '
        Me.ToolStripBtnModeDMXpreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnModeDMXpreview.Image = CType(resources.GetObject("ToolStripBtnModeDMXpreview.Image"), System.Drawing.Image)
        Me.ToolStripBtnModeDMXpreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnModeDMXpreview.Name = "ToolStripBtnModeDMXpreview"
        Me.ToolStripBtnModeDMXpreview.Size = New System.Drawing.Size(73, 22)
        Me.ToolStripBtnModeDMXpreview.Text = "DMX Preview"
        '
        'ToolStripBtnModeDMXcapture
        '
        Me.ToolStripBtnModeDMXcapture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnModeDMXcapture.Image = CType(resources.GetObject("ToolStripBtnModeDMXcapture.Image"), System.Drawing.Image)
        Me.ToolStripBtnModeDMXcapture.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnModeDMXcapture.Name = "ToolStripBtnModeDMXcapture"
        Me.ToolStripBtnModeDMXcapture.Size = New System.Drawing.Size(74, 22)
        Me.ToolStripBtnModeDMXcapture.Text = "DMX Capture"
        '
        'ToolStripBtnModeDMXcaptureInsert
        '
        Me.ToolStripBtnModeDMXcaptureInsert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnModeDMXcaptureInsert.Image = CType(resources.GetObject("ToolStripBtnModeDMXcaptureInsert.Image"), System.Drawing.Image)
        Me.ToolStripBtnModeDMXcaptureInsert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnModeDMXcaptureInsert.Name = "ToolStripBtnModeDMXcaptureInsert"
        Me.ToolStripBtnModeDMXcaptureInsert.Size = New System.Drawing.Size(106, 22)
        Me.ToolStripBtnModeDMXcaptureInsert.Text = "DMX Capture Insert"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripBtnGOnext
        '
        Me.ToolStripBtnGOnext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnGOnext.Image = CType(resources.GetObject("ToolStripBtnGOnext.Image"), System.Drawing.Image)
        Me.ToolStripBtnGOnext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnGOnext.Name = "ToolStripBtnGOnext"
        Me.ToolStripBtnGOnext.Size = New System.Drawing.Size(34, 22)
        Me.ToolStripBtnGOnext.Text = "GO+"
        '
        'ToolStripBtnGOback
        '
        Me.ToolStripBtnGOback.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnGOback.Image = CType(resources.GetObject("ToolStripBtnGOback.Image"), System.Drawing.Image)
        Me.ToolStripBtnGOback.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnGOback.Name = "ToolStripBtnGOback"
        Me.ToolStripBtnGOback.Size = New System.Drawing.Size(30, 22)
        Me.ToolStripBtnGOback.Text = "GO-"
        '
        'ToolStripBtnPause
        '
        Me.ToolStripBtnPause.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnPause.Image = CType(resources.GetObject("ToolStripBtnPause.Image"), System.Drawing.Image)
        Me.ToolStripBtnPause.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnPause.Name = "ToolStripBtnPause"
        Me.ToolStripBtnPause.Size = New System.Drawing.Size(40, 22)
        Me.ToolStripBtnPause.Text = "Pause"
        '
        'ToolStripBtnResume
        '
        Me.ToolStripBtnResume.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnResume.Image = CType(resources.GetObject("ToolStripBtnResume.Image"), System.Drawing.Image)
        Me.ToolStripBtnResume.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnResume.Name = "ToolStripBtnResume"
        Me.ToolStripBtnResume.Size = New System.Drawing.Size(49, 22)
        Me.ToolStripBtnResume.Text = "Resume"
        '
        'ToolStripBtnTogglePauseResume
        '
        Me.ToolStripBtnTogglePauseResume.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnTogglePauseResume.Image = CType(resources.GetObject("ToolStripBtnTogglePauseResume.Image"), System.Drawing.Image)
        Me.ToolStripBtnTogglePauseResume.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnTogglePauseResume.Name = "ToolStripBtnTogglePauseResume"
        Me.ToolStripBtnTogglePauseResume.Size = New System.Drawing.Size(82, 22)
        Me.ToolStripBtnTogglePauseResume.Text = "Pause/Resume"
        '
        'ToolStripBtnGOTO
        '
        Me.ToolStripBtnGOTO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripBtnGOTO.Image = CType(resources.GetObject("ToolStripBtnGOTO.Image"), System.Drawing.Image)
        Me.ToolStripBtnGOTO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnGOTO.Name = "ToolStripBtnGOTO"
        Me.ToolStripBtnGOTO.Size = New System.Drawing.Size(77, 22)
        Me.ToolStripBtnGOTO.Text = "Goto Scene #"
        '
        'ToolStripTxtGotoSceneNumber
        '
        Me.ToolStripTxtGotoSceneNumber.Name = "ToolStripTxtGotoSceneNumber"
        Me.ToolStripTxtGotoSceneNumber.Size = New System.Drawing.Size(30, 25)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMS_Insert, Me.CMS_InsertBelow, Me.CMS_Delete, Me.CMS_AutoFillZeros, Me.CMS_AutoRemoveZeros})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(181, 114)
        '
        'CMS_Insert
        '
        Me.CMS_Insert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMS_Insert1, Me.CMS_Insert5, Me.CMS_Insert10})
        Me.CMS_Insert.Name = "CMS_Insert"
        Me.CMS_Insert.Size = New System.Drawing.Size(180, 22)
        Me.CMS_Insert.Text = "Insert"
        '
        'CMS_Insert1
        '
        Me.CMS_Insert1.Name = "CMS_Insert1"
        Me.CMS_Insert1.Size = New System.Drawing.Size(133, 22)
        Me.CMS_Insert1.Text = "1 scene"
        '
        'CMS_Insert5
        '
        Me.CMS_Insert5.Name = "CMS_Insert5"
        Me.CMS_Insert5.Size = New System.Drawing.Size(133, 22)
        Me.CMS_Insert5.Text = "5 scenes"
        '
        'CMS_Insert10
        '
        Me.CMS_Insert10.Name = "CMS_Insert10"
        Me.CMS_Insert10.Size = New System.Drawing.Size(133, 22)
        Me.CMS_Insert10.Text = "10 scenes"
        '
        'CMS_InsertBelow
        '
        Me.CMS_InsertBelow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMS_InsertBelow1, Me.CMS_InsertBelow5, Me.CMS_InsertBelow10})
        Me.CMS_InsertBelow.Name = "CMS_InsertBelow"
        Me.CMS_InsertBelow.Size = New System.Drawing.Size(180, 22)
        Me.CMS_InsertBelow.Text = "Insert Below"
        '
        'CMS_InsertBelow1
        '
        Me.CMS_InsertBelow1.Name = "CMS_InsertBelow1"
        Me.CMS_InsertBelow1.Size = New System.Drawing.Size(133, 22)
        Me.CMS_InsertBelow1.Text = "1 scene"
        '
        'CMS_InsertBelow5
        '
        Me.CMS_InsertBelow5.Name = "CMS_InsertBelow5"
        Me.CMS_InsertBelow5.Size = New System.Drawing.Size(133, 22)
        Me.CMS_InsertBelow5.Text = "5 scenes"
        '
        'CMS_InsertBelow10
        '
        Me.CMS_InsertBelow10.Name = "CMS_InsertBelow10"
        Me.CMS_InsertBelow10.Size = New System.Drawing.Size(133, 22)
        Me.CMS_InsertBelow10.Text = "10 scenes"
        '
        'CMS_Delete
        '
        Me.CMS_Delete.Name = "CMS_Delete"
        Me.CMS_Delete.Size = New System.Drawing.Size(180, 22)
        Me.CMS_Delete.Text = "Delete"
        '
        'CMS_AutoFillZeros
        '
        Me.CMS_AutoFillZeros.Name = "CMS_AutoFillZeros"
        Me.CMS_AutoFillZeros.Size = New System.Drawing.Size(180, 22)
        Me.CMS_AutoFillZeros.Text = "Auto Fill Zeros"
        '
        'CMS_AutoRemoveZeros
        '
        Me.CMS_AutoRemoveZeros.Name = "CMS_AutoRemoveZeros"
        Me.CMS_AutoRemoveZeros.Size = New System.Drawing.Size(180, 22)
        Me.CMS_AutoRemoveZeros.Text = "Auto Remove Zeros"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem, Me.DeviceToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(953, 24)
        Me.MenuStrip1.TabIndex = 53
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFileNew, Me.menuFileOpen, Me.menuFileSave, Me.menuFileSaveAs, Me.ToolStripMenuItem1, Me.menuFileExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'menuFileNew
        '
        Me.menuFileNew.Name = "menuFileNew"
        Me.menuFileNew.Size = New System.Drawing.Size(139, 22)
        Me.menuFileNew.Text = "New"
        '
        'menuFileOpen
        '
        Me.menuFileOpen.Name = "menuFileOpen"
        Me.menuFileOpen.Size = New System.Drawing.Size(139, 22)
        Me.menuFileOpen.Text = "Open"
        '
        'menuFileSave
        '
        Me.menuFileSave.Name = "menuFileSave"
        Me.menuFileSave.Size = New System.Drawing.Size(139, 22)
        Me.menuFileSave.Text = "Save"
        '
        'menuFileSaveAs
        '
        Me.menuFileSaveAs.Name = "menuFileSaveAs"
        Me.menuFileSaveAs.Size = New System.Drawing.Size(139, 22)
        Me.menuFileSaveAs.Text = "Save As ..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(136, 6)
        '
        'menuFileExit
        '
        Me.menuFileExit.Name = "menuFileExit"
        Me.menuFileExit.Size = New System.Drawing.Size(139, 22)
        Me.menuFileExit.Text = "E&xit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuHelpAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'menuHelpAbout
        '
        Me.menuHelpAbout.Name = "menuHelpAbout"
        Me.menuHelpAbout.Size = New System.Drawing.Size(114, 22)
        Me.menuHelpAbout.Text = "About"
        '
        'DeviceToolStripMenuItem
        '
        Me.DeviceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuDeviceLocate, Me.ToolStripMenuItem2, Me.menuDeviceProgram, Me.menuDeviceRead, Me.menuDeviceVerify})
        Me.DeviceToolStripMenuItem.Name = "DeviceToolStripMenuItem"
        Me.DeviceToolStripMenuItem.Size = New System.Drawing.Size(51, 20)
        Me.DeviceToolStripMenuItem.Text = "Device"
        '
        'menuDeviceLocate
        '
        Me.menuDeviceLocate.Name = "menuDeviceLocate"
        Me.menuDeviceLocate.Size = New System.Drawing.Size(125, 22)
        Me.menuDeviceLocate.Text = "Locate"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(122, 6)
        '
        'menuDeviceProgram
        '
        Me.menuDeviceProgram.Name = "menuDeviceProgram"
        Me.menuDeviceProgram.Size = New System.Drawing.Size(125, 22)
        Me.menuDeviceProgram.Text = "Program"
        '
        'menuDeviceRead
        '
        Me.menuDeviceRead.Name = "menuDeviceRead"
        Me.menuDeviceRead.Size = New System.Drawing.Size(125, 22)
        Me.menuDeviceRead.Text = "Read"
        '
        'menuDeviceVerify
        '
        Me.menuDeviceVerify.Name = "menuDeviceVerify"
        Me.menuDeviceVerify.Size = New System.Drawing.Size(125, 22)
        Me.menuDeviceVerify.Text = "Verify"
        '
        'StatusStripProgress
        '
        Me.StatusStripProgress.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1, Me.ToolStripStatusLabelEX})
        Me.StatusStripProgress.Location = New System.Drawing.Point(0, 693)
        Me.StatusStripProgress.Name = "StatusStripProgress"
        Me.StatusStripProgress.Size = New System.Drawing.Size(953, 22)
        Me.StatusStripProgress.TabIndex = 54
        Me.StatusStripProgress.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(111, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'ToolStripStatusLabelEX
        '
        Me.ToolStripStatusLabelEX.ForeColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabelEX.Name = "ToolStripStatusLabelEX"
        Me.ToolStripStatusLabelEX.Size = New System.Drawing.Size(117, 17)
        Me.ToolStripStatusLabelEX.Text = "ToolStripStatusLabelEX"
        '
        'StatusStripComms
        '
        Me.StatusStripComms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripCommsStatus, Me.ToolStripCommsTX, Me.ToolStripCommsRX})
        Me.StatusStripComms.Location = New System.Drawing.Point(0, 671)
        Me.StatusStripComms.Margin = New System.Windows.Forms.Padding(100, 0, 0, 0)
        Me.StatusStripComms.Name = "StatusStripComms"
        Me.StatusStripComms.Size = New System.Drawing.Size(953, 22)
        Me.StatusStripComms.TabIndex = 55
        Me.StatusStripComms.Text = "StatusStrip2"
        '
        'ToolStripCommsStatus
        '
        Me.ToolStripCommsStatus.Name = "ToolStripCommsStatus"
        Me.ToolStripCommsStatus.Size = New System.Drawing.Size(114, 17)
        Me.ToolStripCommsStatus.Text = "ToolStripCommsStatus"
        '
        'ToolStripCommsTX
        '
        Me.ToolStripCommsTX.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripCommsTX.Name = "ToolStripCommsTX"
        Me.ToolStripCommsTX.Size = New System.Drawing.Size(119, 17)
        Me.ToolStripCommsTX.Text = "ToolStripCommsTX"
        '
        'ToolStripCommsRX
        '
        Me.ToolStripCommsRX.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripCommsRX.Name = "ToolStripCommsRX"
        Me.ToolStripCommsRX.Size = New System.Drawing.Size(119, 17)
        Me.ToolStripCommsRX.Text = "ToolStripCommsRX"
        '
        'cbPort
        '
        Me.cbPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPort.FormattingEnabled = True
        Me.cbPort.Location = New System.Drawing.Point(147, 2)
        Me.cbPort.Name = "cbPort"
        Me.cbPort.Size = New System.Drawing.Size(341, 21)
        Me.cbPort.TabIndex = 1
        '
        'cbMonitor
        '
        Me.cbMonitor.AutoSize = True
        Me.cbMonitor.Location = New System.Drawing.Point(494, 4)
        Me.cbMonitor.Name = "cbMonitor"
        Me.cbMonitor.Size = New System.Drawing.Size(61, 17)
        Me.cbMonitor.TabIndex = 58
        Me.cbMonitor.Text = "Monitor"
        Me.cbMonitor.UseVisualStyleBackColor = True
        '
        'frmIS1200
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(953, 715)
        Me.Controls.Add(Me.ToolStripMode)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cbMonitor)
        Me.Controls.Add(Me.StatusStripComms)
        Me.Controls.Add(Me.cbPort)
        Me.Controls.Add(Me.StatusStripProgress)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmIS1200"
        Me.Text = "frmIS1200"
        Me.TabControl1.ResumeLayout(False)
        Me.TabScenes.ResumeLayout(False)
        Me.TabScenes.PerformLayout()
        Me.SceneGrid.ResumeLayout(False)
        Me.TabSettings.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GBsettingsStartupMode.ResumeLayout(False)
        Me.GBsettingsStartupMode.PerformLayout()
        Me.GBsettingsShow.ResumeLayout(False)
        Me.GBsettingsShow.PerformLayout()
        Me.GBsettingsDateTime.ResumeLayout(False)
        Me.GBsettingsDateTime.PerformLayout()
        Me.GBsettingsMisc.ResumeLayout(False)
        Me.GBsettingsMisc.PerformLayout()
        Me.GBsettingsDMXchannels.ResumeLayout(False)
        Me.GBsettingsDMXchannels.PerformLayout()
        Me.TabScheduler.ResumeLayout(False)
        Me.TabScheduler.PerformLayout()
        Me.pnlScheduleAdvanced.ResumeLayout(False)
        Me.pnlScheduleAdvanced.PerformLayout()
        Me.pnlScheduleBasic.ResumeLayout(False)
        Me.pnlScheduleBasic.PerformLayout()
        Me.TabApplicationLog.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabFactory.ResumeLayout(False)
        Me.TabFactory.PerformLayout()
        Me.ToolStripMode.ResumeLayout(False)
        Me.ToolStripMode.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStripProgress.ResumeLayout(False)
        Me.StatusStripProgress.PerformLayout()
        Me.StatusStripComms.ResumeLayout(False)
        Me.StatusStripComms.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
