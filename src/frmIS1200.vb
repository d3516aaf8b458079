Imports System.IO

Partial Public Class frmIS1200
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Typed only as the IContainer interface, so any container implementation can be held here;
    ''' being Private, only code inside frmIS1200, across all its partial parts, can reach it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend WithEvents lets handlers in this class attach to the control through Handles clauses,
    ''' and assigning a new control to the field moves those handlers to it; Friend also exposes the
    ''' field to other code in the same assembly.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents cboScheduleScene As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' SourceGrid3 grid whose layout follows the constants below: fixed rows at indexes 0 to 2,
    ''' scene rows from index 3, and slot columns from index 6.
    ''' </summary>
    Friend WithEvents SceneGrid As SourceGrid3.Grid
    Friend WithEvents TabSettings As System.Windows.Forms.TabPage
    Friend WithEvents TabScenes As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The open and save dialogs are separate fields, so settings such as the filter or the chosen
    ''' file name on one do not carry over to the other.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Log entries can appear both in this list box and through oLogStreamWriter, which are two
    ''' independent outputs.
    ''' </summary>
    Friend WithEvents lbLog As System.Windows.Forms.ListBox
    Friend WithEvents btnClearLog As System.Windows.Forms.Button
    Friend WithEvents btnCopyLog As System.Windows.Forms.Button
    Friend WithEvents TabFactory As System.Windows.Forms.TabPage
    Friend WithEvents btnGetTime As System.Windows.Forms.Button
    Friend WithEvents btnSetTime As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDeviceClock As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSystemClock As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tbScheduleName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboScheduleAction As System.Windows.Forms.ComboBox
    Friend WithEvents TabInputTriggers As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A GroupBox is its own container, so radio buttons inside it are mutually exclusive only with
    ''' each other, not with radio buttons in another group box.
    ''' </summary>
    Friend WithEvents GBsettingsStartupMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbStartupBackup As System.Windows.Forms.RadioButton
    Friend WithEvents rbStartupOnline As System.Windows.Forms.RadioButton
    Friend WithEvents GBsettingsDMXchannels As System.Windows.Forms.GroupBox
    Friend WithEvents rbDMX128 As System.Windows.Forms.RadioButton
    Friend WithEvents rbDMX512 As System.Windows.Forms.RadioButton
    Friend WithEvents rbDMX256 As System.Windows.Forms.RadioButton
    Friend WithEvents GBsettingsMisc As System.Windows.Forms.GroupBox
    Friend WithEvents cbResumeAfterOverride As System.Windows.Forms.CheckBox
    Friend WithEvents GBsettingsDateTime As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbUseSummerTime As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents tbForwardBy As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cbTimeZone As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents tbBackBy As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox11 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox14 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbForward As System.Windows.Forms.ComboBox
    Friend WithEvents tbDeviceDateTime As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents tbLocalDateTime As System.Windows.Forms.TextBox
    Friend WithEvents btnReadDateTime As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents GBsettingsShow As System.Windows.Forms.GroupBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents tbSetupAuthor As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents tbSetupName As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TabApplicationLog As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMemoryView As System.Windows.Forms.TextBox
    Friend WithEvents txtFactoryADCvalues As System.Windows.Forms.TextBox
    Friend WithEvents btnFactoryReadADCinputs As System.Windows.Forms.Button
    Friend WithEvents tbSetupDate As System.Windows.Forms.TextBox
    Friend WithEvents cbScenePercent As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' These two DMX radio buttons are declared apart from rbDMX128, rbDMX256 and rbDMX512. Field
    ''' order has no effect on grouping, which depends only on the parent container each button is
    ''' added to.
    ''' </summary>
    Friend WithEvents rbDMX64 As System.Windows.Forms.RadioButton
    Friend WithEvents rbDMX32 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' A ContextMenuStrip shows only where it is assigned to a control or opened explicitly;
    ''' declaring the field alone does not attach it anywhere.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip

    ''' <summary>
    ''' The three fixed rows take grid rows 0, 1 and 2 and must stay distinct and below
    ''' SceneStartRow, or a fixed row and the first scene row would share a row.
    ''' </summary>
    Const slotNumRow As Integer = 0
    Const typeRow As Integer = 1
    Const nameRow As Integer = 2
    ''' <summary>
    ''' This is one past the last fixed row above, so adding a fixed row means raising this value by
    ''' one as well.
    ''' </summary>
    Const SceneStartRow As Integer = 3
    ''' <summary>
    ''' Columns 0 to 5 come before the first slot column, so a column's offset from the first slot
    ''' column is its index minus 6; for example, column 9 is offset 3.
    ''' </summary>
    Const SlotStartCol As Integer = 6
    ''' <summary>
    ''' A Dim at class level declares a Private field, so these three references are reachable only
    ''' from within frmIS1200. Declared without New, each is Nothing until it is assigned.
    ''' </summary>
    Dim m_IS1200 As IS1200_hardware
    Dim m_data As IS1200_data
    Dim SG3_MenuController As SG3_Controller_Menu

    'SG3 grid objects
    Dim m_edit As SourceGrid3.Cells.Editors.TextBox

    'SG3 view objects
    Dim VC_Name_Normal As SourceGrid3.Cells.Views.Cell
    ''' <summary>
    ''' Each look is a separate Cells.Views.Cell object, so a cell's appearance changes by assigning
    ''' it a different view field. Any field here that has not been assigned is still Nothing.
    ''' </summary>
    Dim VC_Name_Run As SourceGrid3.Cells.Views.Cell
    Dim VC_Name_Next As SourceGrid3.Cells.Views.Cell
    Dim VC_Fade As SourceGrid3.Cells.Views.Cell
    Dim VC_Follow As SourceGrid3.Cells.Views.Cell
    Dim VC_Loop As SourceGrid3.Cells.Views.Cell
    Dim VC_Loop_Normal As SourceGrid3.Cells.Views.Cell
    Dim VC_Loop_Run As SourceGrid3.Cells.Views.Cell
    Dim VC_DMX_Slot As SourceGrid3.Cells.Views.Cell
    Dim VC_CH_Name As SourceGrid3.Cells.Views.Cell
    ''' <summary>
    ''' The four numbered type views are separate fields rather than an array, so selecting one from
    ''' a numeric value needs explicit branching over 0 to 3.
    ''' </summary>
    Dim VC_CH_Type0 As SourceGrid3.Cells.Views.Cell
    Dim VC_CH_Type1 As SourceGrid3.Cells.Views.Cell
    Dim VC_CH_Type2 As SourceGrid3.Cells.Views.Cell
    Dim VC_CH_Type3 As SourceGrid3.Cells.Views.Cell
    Dim VC_err As SourceGrid3.Cells.Views.Cell

    ''' <summary>
    ''' StreamWriter comes from System.IO, which is why that namespace is imported. The writer
    ''' buffers its output, so text reaches the file only on Flush, Close or Dispose, or when
    ''' AutoFlush is set.
    ''' </summary>
    Dim oLogStreamWriter As StreamWriter
    ''' <summary>
    ''' m_Status starts as Nothing, not as an empty string, so code that reads it before any
    ''' assignment receives Nothing.
    ''' </summary>
    Dim m_Status As String
    Dim m_ctrl As Boolean
    ''' <summary>
    ''' m_row starts at 0 and the Boolean fields start as False until they are assigned. Row 0 is
    ''' slotNumRow, a fixed row, not a scene row, because scene rows begin at SceneStartRow.
    ''' </summary>
    Dim m_row As Integer
    Dim bCaptureInsert As Boolean
    Dim bLock As Boolean

End Class
