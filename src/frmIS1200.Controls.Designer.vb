Partial Class frmIS1200
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblScheduleWeekdaysNone As System.Windows.Forms.Label
    Friend WithEvents lblScheduleWeekdaysAll As System.Windows.Forms.Label
    Friend WithEvents lblScheduleMinutesInvert As System.Windows.Forms.Label
    Friend WithEvents lblScheduleMinutesNone As System.Windows.Forms.Label
    Friend WithEvents lblScheduleMinutesAll As System.Windows.Forms.Label
    Friend WithEvents lblScheduleHoursInvert As System.Windows.Forms.Label
    Friend WithEvents lblScheduleHoursNone As System.Windows.Forms.Label
    Friend WithEvents lblScheduleHoursAll As System.Windows.Forms.Label
    Friend WithEvents pnlScheduleAdvanced As System.Windows.Forms.Panel
    Friend WithEvents pnlScheduleBasic As System.Windows.Forms.Panel
    Friend WithEvents rbScheduleBasic As System.Windows.Forms.RadioButton
    Friend WithEvents rbScheduleDisable As System.Windows.Forms.RadioButton
    Friend WithEvents rbScheduleAdvanced As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripBtnGOnext As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBtnGOback As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBtnPause As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBtnGOTO As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripTxtGotoSceneNumber As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents cboBackupTriggerScene As System.Windows.Forms.ComboBox
    Friend WithEvents cbBackupResume As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents tbBackupTriggerDelaySeconds As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboOnlineTriggerScene As System.Windows.Forms.ComboBox
    Friend WithEvents rbBackupTriggerOnline As System.Windows.Forms.RadioButton
    Friend WithEvents rbBackupTriggerBackup As System.Windows.Forms.RadioButton
    Friend WithEvents rbStartupOffline As System.Windows.Forms.RadioButton
    Friend WithEvents cbMonitor As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripBtnModeReset As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents ToolStripBtnResume As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBtnTogglePauseResume As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbChannelType As System.Windows.Forms.ListBox
    Friend WithEvents CMS_AutoFillZeros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_AutoRemoveZeros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents ToolStripBtnModeDMXpreview As System.Windows.Forms.ToolStripButton
End Class
