Imports System.Windows.Forms
Imports DevAge.Drawing
Imports DevAge.ComponentModel
Imports SourceGrid
Imports SourceGrid.Cells

Partial Public Class frmIS1200
    Inherits System.Windows.Forms.Form

    Friend WithEvents CMS_Insert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_Insert1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_Insert5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_Insert10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_InsertBelow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_InsertBelow1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_InsertBelow5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_InsertBelow10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuDeviceProgram As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuDeviceRead As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuDeviceVerify As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStripProgress As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabelEX As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents menuDeviceLocate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusStripComms As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripCommsStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripCommsTX As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripCommsRX As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cbPort As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripMode As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripBtnModeOffline As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBtnModeOnline As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripBtnModeDMXcapture As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBtnModeDMXcaptureInsert As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBtnModeBackup As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtClockCal As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cbStopClock As System.Windows.Forms.CheckBox
    Friend WithEvents TabScheduler As System.Windows.Forms.TabPage
    Friend WithEvents lbScheduler As System.Windows.Forms.ListBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents tbScheduleFadeOverride As System.Windows.Forms.TextBox
    Friend WithEvents lblScheduleWeekdays As System.Windows.Forms.Label
    Friend WithEvents clbScheduleMinutes As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblScheduleHours As System.Windows.Forms.Label
    Friend WithEvents clbScheduleHours As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblScheduleDaysOfMonth As System.Windows.Forms.Label
    Friend WithEvents clbScheduleDaysOfMonth As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblScheduleMinutes As System.Windows.Forms.Label
    Friend WithEvents lblScheduleTime As System.Windows.Forms.Label
    Friend WithEvents tbScheduleTime As System.Windows.Forms.TextBox
    Friend WithEvents clbScheduleWeekdays As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblScheduleDaysOfMonthInvert As System.Windows.Forms.Label
    Friend WithEvents lblScheduleDaysOfMonthNone As System.Windows.Forms.Label
    Friend WithEvents lblScheduleDaysOfMonthAll As System.Windows.Forms.Label
    Friend WithEvents lblScheduleWeekdaysInvert As System.Windows.Forms.Label

End Class
