' Sets up and runs the main window: the status strip, a log shown in a list box and appended to a
' text file, the SourceGrid scene grid and its cell styles, and the File, Device and Help menus.
' Load builds the grid views, the cell editor, the hardware object m_IS1200 and the data object
' m_data, and wires their events to handlers before m_data.FileNew fires the first data events.
' File commands go through CheckSave and SaveFile so unsaved edits in m_data are offered for
' saving first. The device commands turn m_data into an IS1200_memorymap, or the reverse, and pass
' its memory buffer to m_IS1200 between programming and reset modes. status, progress and log
' share m_Status, the list box and the log writer, and every message passes through log.
Imports System.Threading.Thread
Imports SourceGrid3
Imports SourceGrid3.ModelBase
Imports DevAge
Imports System.Drawing.Design

Partial Public Class frmIS1200
    Inherits System.Windows.Forms.Form

    '==========================================================================================
    '    FORM EVENT(S)
    '==========================================================================================

#Region "----------- Form Events & Code"

    ''' <summary>
    ''' Setup runs inside one Try with an empty Catch, so an exception ends it at that step with no
    ''' message and the remaining wiring is not done.
    ''' </summary>
    Private Sub frmIS1200_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Removing the pages only hides them; their controls, such as lbLog, still exist and
            ' are still written to by log.
            TabControl1.TabPages.Remove(TabFactory)
            TabControl1.TabPages.Remove(TabApplicationLog)
            GBsettingsDateTime.Hide()

            ToolStripCommsStatus.Text = ""
            ToolStripCommsTX.Text = ""
            ToolStripCommsRX.Text = ""
            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabelEX.Text = ""
            Try
                ' The log file is opened for append before the first log call, with the product
                ' version in its name, so each version keeps its own file. If opening fails the
                ' writer stays Nothing, and every later use of it in log and Disposed is guarded.
                oLogStreamWriter = New IO.StreamWriter("log_V" & Application.ProductVersion & ".txt", True, System.Text.Encoding.ASCII)
            Catch ex As Exception
            End Try

            Me.Text = Application.ProductName & " V" & Application.ProductVersion
            log(0, "Application Started " & DateAndTime.Now.ToString)
            log(0, Me.Text)
            Application.DoEvents()

            'Init the Helper Object for the Context Memu of SourceGrid 3.3.2

            SG3_MenuController = New SG3_Controller_Menu
            ' The context menu controller raises its own events; these handlers must be attached
            ' before the controller is used on any grid.
            AddHandler SG3_MenuController.ShowContextMenu, AddressOf EH_ContextMenu_Show
            AddHandler SG3_MenuController.MouseDown, AddressOf EH_ContextMenu_MouseDown

            'Init the sceneGrid
            VC_Name_Normal.BackColor = Color.AntiqueWhite
            ' The VC_ objects are shared cell views. Each style is set once here, and cells that
            ' use a view take on its colours and alignment.
            VC_Name_Normal.TextAlignment = ContentAlignment.MiddleRight
            VC_Name_Run.BackColor = Color.AntiqueWhite
            VC_Name_Run.TextAlignment = ContentAlignment.MiddleLeft
            VC_Name_Next.BackColor = Color.Yellow
            VC_Name_Next.TextAlignment = ContentAlignment.MiddleLeft

            VC_Fade.BackColor = Color.LightBlue
            VC_Fade.TextAlignment = ContentAlignment.MiddleLeft
            VC_Follow.BackColor = Color.LightBlue
            VC_Follow.TextAlignment = ContentAlignment.MiddleLeft
            VC_Loop.BackColor = Color.SkyBlue
            VC_Loop.TextAlignment = ContentAlignment.MiddleLeft

            VC_Loop_Normal.BackColor = Color.SkyBlue
            VC_Loop_Normal.TextAlignment = ContentAlignment.MiddleLeft
            VC_Loop_Run.BackColor = Color.Magenta
            VC_Loop_Run.TextAlignment = ContentAlignment.MiddleCenter

            VC_DMX_Slot.BackColor = Color.LightBlue
            VC_DMX_Slot.TextAlignment = ContentAlignment.MiddleLeft

            ' The four channel header views share a bold monospace font and differ only in
            ' background colour, so the channel type of each column can be told apart.
            VC_CH_Name.Font = New Font(FontFamily.GenericMonospace, 8, FontStyle.Bold)
            VC_CH_Name.ForeColor = Color.AntiqueWhite
            VC_CH_Name.BackColor = Color.SteelBlue
            VC_CH_Name.TextAlignment = ContentAlignment.MiddleCenter
            VC_CH_Type0.Font = New Font(FontFamily.GenericMonospace, 8, FontStyle.Bold)
            VC_CH_Type0.ForeColor = Color.AntiqueWhite
            VC_CH_Type0.BackColor = Color.SteelBlue
            VC_CH_Type0.TextAlignment = ContentAlignment.MiddleCenter
            VC_CH_Type1.Font = New Font(FontFamily.GenericMonospace, 8, FontStyle.Bold)
            VC_CH_Type1.ForeColor = Color.AntiqueWhite
            VC_CH_Type1.BackColor = Color.Brown
            VC_CH_Type1.TextAlignment = ContentAlignment.MiddleCenter
            VC_CH_Type2.Font = New Font(FontFamily.GenericMonospace, 8, FontStyle.Bold)
            VC_CH_Type2.ForeColor = Color.AntiqueWhite
            VC_CH_Type2.BackColor = Color.DarkOrange
            VC_CH_Type2.TextAlignment = ContentAlignment.MiddleCenter
            VC_CH_Type3.Font = New Font(FontFamily.GenericMonospace, 8, FontStyle.Bold)
            VC_CH_Type3.ForeColor = Color.AntiqueWhite
            VC_CH_Type3.BackColor = Color.DarkOrange
            VC_CH_Type3.TextAlignment = ContentAlignment.MiddleCenter


            VC_err.ForeColor = Color.AntiqueWhite
            VC_err.BackColor = Color.Red
            VC_err.TextAlignment = ContentAlignment.MiddleCenter

            'must declare custom type as then control knows. 
            'don't use "Cells.Editors.StringEditor", use the version below
            m_edit = New Cells.Editors.TextBox(Type.GetType("System.String"))
            ' With Focus, AnyKey and SingleClick combined, the editor opens when a cell gets
            ' focus, when any key is typed, or on a single click.
            m_edit.EditableMode = EditableMode.Focus Or EditableMode.AnyKey Or EditableMode.SingleClick
            m_edit.AllowNull = True 'default is true
            AddHandler m_edit.Validating, AddressOf EH_SceneGrid_EditValidating
            AddHandler m_edit.Validated, AddressOf EH_SceneGrid_EditValidated
            AddHandler m_edit.Control.KeyDown, AddressOf EH_SceneGrid_EditKeyDown

            ' Ctrl+C, Ctrl+V and Ctrl+X are masked out of the grid's default key set, then the
            ' CopyCut clipboard controller is added, so copy and cut go through that controller
            ' and paste has no default key.
            SceneGrid.SpecialKeys = (GridSpecialKeys.Default And Not GridSpecialKeys.Ctrl_C And Not GridSpecialKeys.Ctrl_V And Not GridSpecialKeys.Ctrl_X)
            SceneGrid.GridController.AddController(SourceGrid3.Controllers.SelectionClipboard.CopyCut)

            ' Add Event 
            AddHandler SceneGrid.MouseDown, AddressOf EH_SceneGrid_MouseDown
            AddHandler SceneGrid.MouseUp, AddressOf EH_SceneGrid_MouseUp
            AddHandler SceneGrid.KeyDown, AddressOf EH_SceneGrid_KeyDown
            AddHandler SceneGrid.KeyUp, AddressOf EH_SceneGrid_KeyUp
            'Add event to validate complete grid outside of just the current cell
            AddHandler SceneGrid.Validating, AddressOf EH_SceneGrid_Validating
            AddHandler SceneGrid.Validated, AddressOf EH_SceneGrid_Validated

            ' The grid starts with SceneStartRow rows and SlotStartCol columns, and both counts
            ' are also made fixed, so at this point it holds only header cells; scene rows and
            ' slot columns are added beyond them.
            SceneGrid.Redim(SceneStartRow, SlotStartCol)
            SceneGrid.FixedColumns = SlotStartCol
            SceneGrid.FixedRows = SceneStartRow
            'fill column headers

            SceneGrid(nameRow, 0) = New Cells.Real.Header("CH NAME")
            ' Column 0 of the name and type rows labels the channel header rows, while row
            ' slotNumRow labels the scene columns 1 to 5. These indexes must stay below
            ' SlotStartCol and SceneStartRow set just above.
            SceneGrid(nameRow, 0).ToolTipText = "User Defined DMX Channel(slot) Name. This is not stored in the iSplay Unit, but is saved to file."
            SceneGrid(typeRow, 0) = New Cells.Real.Header("CH TYPE")
            SceneGrid(typeRow, 0).ToolTipText = "DMX Channel(slot) Type"
            SceneGrid(slotNumRow, 1) = New Cells.Real.Header("Name")
            SceneGrid(slotNumRow, 2) = New Cells.Real.Header("Fade")
            SceneGrid(slotNumRow, 3) = New Cells.Real.Header("Follow")
            SceneGrid(slotNumRow, 4) = New Cells.Real.Header("Link")
            SceneGrid(slotNumRow, 5) = New Cells.Real.Header("Loop")
            SceneGrid.Columns(0).Width = 70
            SceneGrid.Columns(1).Width = 120
            SceneGrid.Columns(2).Width = 60
            SceneGrid.Columns(3).Width = 60
            SceneGrid.Columns(4).Width = 50
            SceneGrid.Columns(5).Width = 50


            'wire all delayed events from IS1200_data to UI
            m_IS1200 = New IS1200_hardware(Me)
            AddHandler m_IS1200.UpdateCommPort, AddressOf EH_HW_UpdateCommPort
            AddHandler m_IS1200.UpdateRX, AddressOf EH_HW_UpdateRX
            AddHandler m_IS1200.UpdateTX, AddressOf EH_HW_UpdateTX
            AddHandler m_IS1200.UpdateMonitor, AddressOf EH_HW_UpdateMonitor
            ' Log and LogEx go to two different log overloads; each is matched by the parameter
            ' list of its event.
            AddHandler m_IS1200.Log, AddressOf log
            AddHandler m_IS1200.LogEx, AddressOf log
            AddHandler m_IS1200.progress, AddressOf progress
            AddHandler m_IS1200.modeChanged, AddressOf EH_HW_ModeChanged

            ' Every data event is wired before FileNew at the end of Load, so the settings and
            ' scene events raised when the first empty file is built reach the grid.
            m_data = New IS1200_data
            AddHandler m_data.Update_Settings, AddressOf EH_Data_UpdateSettings
            AddHandler m_data.Scene_CapacityChanged, AddressOf EH_Data_SceneCapacityChanged
            AddHandler m_data.ConfirmYesNo, AddressOf EH_ConfirmYesNo
            AddHandler m_data.Scene_Inserted, AddressOf EH_Data_SceneInserted
            AddHandler m_data.Scene_Deleted, AddressOf EH_Data_SceneDeleted
            AddHandler m_data.Scene_Info_Changed, AddressOf EH_Data_SceneInfoChanged
            AddHandler m_data.Scene_Slot_Changed, AddressOf EH_Data_SceneSlotChanged
            ' The Go buttons stay disabled until a device is found.
            EnableGoButtons(False)

            'Init the dropdownlist in SceneGrid. dropDown List is simply a listbox
            lbChannelType.Items.Add("<SELECT>")
            lbChannelType.Items.Add("Normal 8 Bit Channel")
            lbChannelType.Items.Add("Control Channel (CTRL)")
            lbChannelType.Items.Add("16Bit Coarse,Fine (CRSE)")
            lbChannelType.Items.Add("16Bit Fine,Coarse (FINE)")
            lbChannelType.Visible = False
            lbChannelType.SelectionMode = SelectionMode.One
            InitInputTriggers()

            m_data.FileNew()

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' The Static flag runs the hardware search only on the first Shown event. Shown comes after
    ''' the window is on screen, so the status text is visible while the search runs.
    ''' </summary>
    Private Sub frmIS1200_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Static bFirstLoad As Boolean = True

        Try
            If bFirstLoad = True Then
                bFirstLoad = False
                'try to locate hardware device
                status("Locating iSplay Devices ...")
                FindHardware(False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closing is cancelled when CheckSave returns False, that is when the user picks Cancel or a
    ''' requested save does not finish.
    ''' </summary>
    Private Sub frmIS1200_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If CheckSave() = False Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Dispose raises Disposed, where the final log lines are written and the log file is closed.
    ''' </summary>
    Private Sub frmIS1200_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The closing messages and Flush sit in a Try so a missing writer does not stop the Close
    ''' below, which is guarded by the Nothing check.
    ''' </summary>
    Private Sub frmIS1200_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            log(0, "Application Closed " & DateAndTime.Now.ToString)
            log(0, "")
            oLogStreamWriter.Flush()
        Catch ex As Exception
        End Try
        If oLogStreamWriter IsNot Nothing Then
            oLogStreamWriter.Close()
        End If

    End Sub

    ''' <summary>
    ''' The label shows the last text given to status followed by the percentage, e.g. m_Status
    ''' "Reading Device" and 40 gives "Reading Device 40%". percent must be within the progress
    ''' bar's Minimum and Maximum or the Value assignment throws.
    ''' </summary>
    Private Sub progress(ByVal percent As Integer)
        ToolStripStatusLabel1.Text = m_Status & " " & percent.ToString & "%"
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Value = percent
    End Sub

    ''' <summary>
    ''' A new status hides the progress bar and the error label and stores the text in m_Status, so
    ''' later progress calls append their percentage to it. Every status line is also logged at
    ''' level 0.
    ''' </summary>
    Private Sub status(ByVal s As String)
        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabelEX.Visible = False
        m_Status = s
        ToolStripStatusLabel1.Text = s
        log(0, s)

    End Sub
    ''' <summary>
    ''' log(ex) logs at level 1, which already shows an Alert box, so the user then sees a second
    ''' box with the stack trace. The error label is visible only while that box is open and is
    ''' cleared once it is dismissed.
    ''' </summary>
    Private Sub HandleError(ByVal ex As Exception)
        log(ex)
        ToolStripStatusLabelEX.Text = ex.Message
        ToolStripStatusLabelEX.Visible = True
        MsgBox(ex.StackTrace, MsgBoxStyle.Critical, ex.Message)

        ToolStripStatusLabelEX.Text = ""

    End Sub

    Private Sub log(ByVal ex As Exception)
        log(1, "Application Error: " & ex.Message & vbCrLf & ex.StackTrace)
    End Sub

    Private Sub log(ByVal ex As Exception, ByVal sAdditionalMessage As String)
        log(1, "Application Error: " & sAdditionalMessage & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
    End Sub

    ''' <summary>
    ''' Level 0 only records the message. Level 1 also shows the whole message in an Alert box after
    ''' it is recorded. Other levels are treated like 0.
    ''' </summary>
    Private Sub log(ByVal level As Integer, ByVal sMessage As String)
        'level: 0 is information only
        'level: 1 is critical error
        'handle linefeeds in final text
        Dim ar(), s As String
        ' Splitting on CR leaves the LF of each CRLF at the start of the next piece, and the
        ' Replace calls remove it. E.g. "Error: X" & vbCrLf & "at Y" gives the pieces "Error: X"
        ' and LF & "at Y", logged as "Error: X" and a tab followed by "at Y".
        ar = sMessage.Split(vbCr)
        Dim i As Integer
        i = 0
        For Each s In ar
            s = s.Replace(vbCrLf, "")
            s = s.Replace(vbCr, "")
            s = s.Replace(vbLf, "")
            'format: only first line is formatted, all other lines are indented
            If (i > 0) Then s = vbTab & s
            lbLog.Items.Add(s)
            Try
                ' Each line is written to the file separately; if the writer is Nothing or closed
                ' the exception is dropped and the line appears only in the list box.
                oLogStreamWriter.WriteLine(s)
            Catch ex As Exception
            End Try
            i = i + 1
        Next
        ' Selecting the last item scrolls the list box to the newest entry.
        lbLog.SelectedIndex = lbLog.Items.Count - 1
        lbLog.Refresh()
        Select Case level
            Case 1
                MsgBox(sMessage, MsgBoxStyle.Exclamation, "Alert")
        End Select
        Try
            'force flush() at each entry
            oLogStreamWriter.Flush()
        Catch ex As Exception
        End Try

        ' DoEvents lets the form repaint the log and status strip during long blocking operations
        ' that call log many times.
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Only the list box is cleared; lines already written to the log file remain. The "Log
    ''' Cleared" entry then becomes the first new line.
    ''' </summary>
    Public Sub LogClear()
        lbLog.Items.Clear()
        log(0, "Log Cleared")
        Return
    End Sub

    ''' <summary>
    ''' Lines are joined with CRLF, e.g. two entries "A" and "B" give "A" &amp; vbCrLf &amp; "B"
    ''' &amp; vbCrLf. Clipboard.SetText rejects an empty string, so an empty list clears the
    ''' clipboard instead.
    ''' </summary>
    Public Sub LogCopy()
        Dim s As String = ""
        Dim line As String

        For Each line In lbLog.Items
            s = s & line & vbCrLf
        Next
        If s.Length > 0 Then
            Clipboard.SetText(s)
        Else
            Clipboard.Clear()
        End If

        log(0, "Log Copied to Clipboard")

        Return
    End Sub

    Private Sub menuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFileNew.Click
        Try
            status("New File")
            ' The current data is replaced only when CheckSave returns True.
            If CheckSave() = True Then
                m_data.FileNew()
            End If
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Private Sub menuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFileOpen.Click
        Try
            status("Open File")
            If CheckSave() = False Then
                Exit Sub
            End If
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.Filter = "iSplay Configuration(*.isplay)|*.isplay"
            OpenFileDialog1.InitialDirectory = Application.StartupPath

            If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
                status("Loading File ...")
                Dim filename As String = OpenFileDialog1.FileName
                ' After a good load the data is assembled into a memory map only to show it in the
                ' memory view; the map is dropped afterwards. The firmware revision read from the
                ' device picks the layout, and a revision below 2 is reported as no device found.
                If m_data.FileLoad(filename) Then
                    Dim memMap As New IS1200_memorymap
                    Dim ver As Integer
                    ver = m_IS1200.getFWrev()
                    Dim s As String = ""
                    If ver >= 2 Then
                        status("Assemble Memory Map ...")
                        memMap.Assemble(m_data, ver, s)
                        ' Assemble returns its messages in s; a non-empty s is shown to the user,
                        ' and the view still follows.
                        If s.Length > 0 Then MsgBox(s)
                        status("Viewing Memory Map ...")
                        txtMemoryView.Text = memMap.View()
                    Else
                        status("Device Not Found")
                    End If
                    memMap = Nothing
                    status("Loaded")
                Else
                    status("Problem Loading File.")
                End If
            Else
                status("Load Canceled.")
            End If
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Private Sub menuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFileSave.Click
        Try
            SaveFile(False)
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Private Sub menuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFileSaveAs.Click
        Try
            SaveFile(True)
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Private Sub menuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFileExit.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' True means the caller may go on: no unsaved changes, the user chose No, or the save
    ''' succeeded. Yes gives the result of SaveFile, so a cancelled save dialog or a failed save
    ''' also returns False.
    ''' </summary>
    Private Function CheckSave() As Boolean
        'return false if program exit should be skipped because user still choose not to save
        Dim ret As Boolean = True
        If m_data.ChangesMade = True Then
            Select Case MsgBox("Save Changes to '" & m_data.title & "' (" & m_data.filename & ") ?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.OkOnly, Nothing)
                Case MsgBoxResult.Yes
                    ret = SaveFile(False)
                Case MsgBoxResult.No
                    ret = True
                Case MsgBoxResult.Cancel
                    ret = False
            End Select
        End If
        If ret = False Then
            status("Action Aborted.")
        End If
        Return ret
    End Function

    ''' <summary>
    ''' A plain Save writes straight to m_data.filename only when that file already exists;
    ''' otherwise, and always for Save As, the save dialog is shown. E.g. a new file whose name is
    ''' not on disk opens the dialog even for Save.
    ''' </summary>
    Public Function SaveFile(ByVal saveAs As Boolean) As Boolean
        Dim savedOK As Boolean = False
        Dim fname As String
        fname = m_data.filename
        If saveAs = True Then
            status("Saving File As ...")
        Else
            status("Saving File.")
            If IO.File.Exists(fname) = True Then
                savedOK = True
            End If
        End If
        If savedOK = False Then

            SaveFileDialog1.Filter = "iSplay Configuration(*.isplay)|*.isplay"
            SaveFileDialog1.InitialDirectory = Application.StartupPath

            Select Case SaveFileDialog1.ShowDialog()
                Case DialogResult.OK
                    fname = SaveFileDialog1.FileName
                    savedOK = True
            End Select
        End If
        If savedOK = True Then
            ' savedOK becomes False if m_data.FileSave fails, so CheckSave will block the pending
            ' action.
            If m_data.FileSave(fname) Then
                status("Saved File '" & fname & "'")
            Else
                savedOK = False
                status("Problem saving file.")
            End If
        Else
            status("Aborted Saving File.")
        End If
        ' Settings are refreshed on every path, so shown file details follow whatever m_data now
        ' holds.
        EH_Data_UpdateSettings()
        Return savedOK
    End Function

    Private Sub menuDeviceLocate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuDeviceLocate.Click
        status("Locating iSplay Devices ...")
        ' Runs the same device search as the first Shown event.
        FindHardware(False)
        status("Complete")
    End Sub

    Private Sub menuDeviceProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuDeviceProgram.Click
        ' The monitor checkbox state is saved, cleared during the operation, and restored on both
        ' the normal and the exception path, as are the mode buttons.
        Dim MonState As Boolean = cbMonitor.Checked
        Try

            'disable monitor
            cbMonitor.Checked = False
            Me.EnableModeButtons(False)

            Dim memMap As New IS1200_memorymap
            Dim ver As Integer
            ver = m_IS1200.getFWrev()
            Dim s As String = ""
            ' Nothing is written unless the firmware revision is 2 or above; otherwise only
            ' "Device Not Found" is shown.
            If ver >= 2 Then
                status("Assemble Memory Map ...")
                memMap.Assemble(m_data, ver, s)
                If s.Length > 0 Then MsgBox(s)

                status("Viewing Memory Map ...")
                txtMemoryView.Text = memMap.View()

                status("Programming Device ...")
                ' Steps run in a fixed order: programming mode, write the assembled memory, set
                ' the clock, verify against the same buffer, then reset.
                m_IS1200.SetMode(IS1200_hardware.modeType.MODE_PROGRAMMING)
                m_IS1200.WriteDevice(memMap.memory)
                status("Set Clock ...")
                Dim stopped As Boolean = False
                Dim cal As Integer
                Dim dt As New Date
                ' The clock is read only to get its calibration; the date read back is discarded.
                ' The clock is then set to the PC's current time, keeping that calibration, with
                ' the stop flag forced to False.
                m_IS1200.getClock_M41T81S(dt, cal, stopped)
                ' setclock_M41T81S gets the cal value read by the call above, so the calibration
                ' already stored in the clock is written back unchanged.
                m_IS1200.setclock_M41T81S(Now(), cal, False)

                status("Verify Device ...")
                ' VerifyDevice returns the count of mismatched locations; 0 means the device
                ' matches the buffer.
                Dim v As Integer = m_IS1200.VerifyDevice(memMap.memory)
                ' Reset mode is set only when verification finds no mismatches.
                If v = 0 Then
                    status("Program and Verify Completed, Device Reset")
                    m_IS1200.SetMode(IS1200_hardware.modeType.MODE_RESET)
                Else
                    status("Program and Verify Failed, there were " & v.ToString & " mismatches")
                End If
            Else
                status("Device Not Found")
            End If
            memMap = Nothing
            Me.EnableModeButtons(True)
            cbMonitor.Checked = MonState

        Catch ex As Exception
            HandleError(ex)
            Me.EnableModeButtons(True)
            cbMonitor.Checked = MonState
        End Try
    End Sub

    Private Sub menuDeviceVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuDeviceVerify.Click
        Dim MonState As Boolean = cbMonitor.Checked
        Try
            'disable monitor
            cbMonitor.Checked = False
            Me.EnableModeButtons(False)

            Dim memMap As New IS1200_memorymap
            Dim ver As Integer
            ver = m_IS1200.getFWrev()
            Dim s As String = ""
            ' Verify assembles the map from the current data exactly as Program does, so it checks
            ' whether the device holds what Program would write now.
            If ver >= 2 Then
                status("Assemble Memory Map ...")
                memMap.Assemble(m_data, ver, s)
                If s.Length > 0 Then MsgBox(s)
                status("Viewing Memory Map ...")
                txtMemoryView.Text = memMap.View()

                status("Verify Device ...")
                ' Reading back needs programming mode; reset mode is set again right after,
                ' whatever the result.
                m_IS1200.SetMode(IS1200_hardware.modeType.MODE_PROGRAMMING)
                Dim v As Integer = m_IS1200.VerifyDevice(memMap.memory)
                m_IS1200.SetMode(IS1200_hardware.modeType.MODE_RESET)
                If v = 0 Then
                    status("Verify Completed. Device Reset")
                Else
                    status("Verify Failed, there were " & v.ToString & " mismatches. Device Reset")
                End If
            Else
                status("Device Not Found")
            End If
            memMap = Nothing
            Me.EnableModeButtons(True)
            cbMonitor.Checked = MonState
        Catch ex As Exception
            HandleError(ex)
            Me.EnableModeButtons(True)
            cbMonitor.Checked = MonState
        End Try

    End Sub

    Private Sub menuDeviceRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuDeviceRead.Click

        Dim MonState As Boolean = cbMonitor.Checked
        Try
            'save reminder upon reading
            If CheckSave() = False Then Exit Sub

            'disable monitor
            cbMonitor.Checked = False
            Me.EnableModeButtons(False)

            Dim memMap As New IS1200_memorymap
            status("Go Offline")
            ' Unlike Program and Verify, Read does not check the firmware revision before changing
            ' the device mode.
            m_IS1200.SetMode(IS1200_hardware.modeType.MODE_PROGRAMMING)
            status("Reading Device")
            m_IS1200.ReadDevice(memMap.memory)

            status("Viewing Memory Map ...")
            txtMemoryView.Text = memMap.View()
            status("Disassemble Memory Map ...")

            ' Disassemble fills m_data from the memory read into memMap.memory; the memory view
            ' above shows the raw image first.
            memMap.Disassemble(m_data)
            status("Device Reset")
            m_IS1200.SetMode(IS1200_hardware.modeType.MODE_RESET)

            memMap = Nothing
            'assume all changes rightfully synced with IS1200_data object
            Me.EH_Data_UpdateSettings()
            Me.EnableModeButtons(True)
            cbMonitor.Checked = MonState
        Catch ex As Exception
            HandleError(ex)
            Me.EnableModeButtons(True)
            cbMonitor.Checked = MonState
        End Try
    End Sub


    Private Sub menuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuHelpAbout.Click
        ' The About form is shown modeless, owned by this form.
        frmAbout.Show(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Shows the latest received text after an "RX:" prefix; DoEvents lets the strip repaint while
    ''' communication blocks the UI thread.
    ''' </summary>
    Public Sub EH_HW_UpdateRX(ByVal s As String)
        ToolStripCommsRX.Text = "RX:" & s
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Shows the latest sent text after a "TX:" prefix; DoEvents repaints the strip during blocking
    ''' transfers.
    ''' </summary>
    Public Sub EH_HW_UpdateTX(ByVal s As String)
        ToolStripCommsTX.Text = "TX:" & s
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Puts the status text from the hardware object in the comm status label as given, then
    ''' repaints.
    ''' </summary>
    Public Sub EH_HW_UpdateCommPort(ByVal sStatus As String)
        ToolStripCommsStatus.Text = sStatus
        Application.DoEvents()
    End Sub
End Class
