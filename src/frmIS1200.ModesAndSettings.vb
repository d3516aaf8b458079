' Drives the main form's scene grid, settings tabs and toolbar from two directions: events raised
' by the hardware object (m_IS1200) and the data object (m_data) redraw grid rows, resize the grid
' and set toolbar check states, while control events write user edits back to m_data or send modes
' and actions to the hardware. Scene numbers map to grid rows as scene + SceneStartRow - 1, and
' the reverse mapping is used wherever a row must be turned back into a scene. The shared flag
' bLock is set while Settings_Update_GUI fills the controls, so the change events it raises are
' not written back into m_data. Hardware discovery leaves the mode buttons disabled until a port
' is selected in cbPort.
Option Explicit On
Imports System.Timers

Partial Public Class frmIS1200
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------
    Public Sub EH_HW_UpdateMonitor(ByVal mode As IS1200_hardware.modeType, _
                                   ByVal currentScene As Integer, _
                                   ByVal nextScene As Integer, _
                                   ByVal fadePercent As Integer, _
                                   ByVal followPercent As Integer, _
                                   ByVal followUsed As Boolean, _
                                   ByVal loopID As Byte, _
                                   ByVal loopVal As Integer)
        ' These Static locals keep their values between calls, so each call knows which rows it
        ' highlighted last time and can put them back to normal. They are set to 0 after those
        ' rows are cleared.
        Static nextRowNumber As Integer = 0
        Static currentRowNumber As Integer = 0
        Static bIsFirstTime As Boolean = True
        ' The brushes and the 200x20 bitmap are created once and then reused. The same bitmap
        ' object is given to the cell on every call, so drawing on it again changes what the
        ' running row shows.
        Static hBrush As New SolidBrush(Color.Blue)
        Static fBrush As New SolidBrush(Color.Red)
        Static oBitmap As Bitmap
        Static oDrawing As Graphics

        ' The bitmap is 200 pixels wide so that a percentage times 2 maps 0–100% onto its full
        ' width.
        If bIsFirstTime Then
            bIsFirstTime = False

            oBitmap = New Bitmap(200, 20)
            oDrawing = Graphics.FromImage(oBitmap)

        End If

        ' A current scene of 0 clears both highlighted rows. Each row gets its normal views back,
        ' and its loop column shows the scene's stored loop count again.
        If currentScene = 0 Then
            ' In Backup Mode

            If nextRowNumber >= SceneStartRow And nextRowNumber < SceneGrid.RowsCount Then
                SceneGrid(nextRowNumber, 1).Image = Nothing
                SceneGrid(nextRowNumber, 1).View = VC_Name_Normal
                SceneGrid(nextRowNumber, 5).View = VC_Loop_Normal
                ' Turns the row back into a scene index, the inverse of the scene-to-row mapping.
                ' For example, with SceneStartRow 3, row 5 gives index 3.
                With CType(m_data.scenes(nextRowNumber - SceneStartRow + 1), IS1200_data.scene)
                    ' The cell is blank when the scene's loop count is 0 or less. IIf evaluates
                    ' both branches before it picks one.
                    SceneGrid(nextRowNumber, 5).Value = IIf(.loop > 0, .loop.ToString, "")
                End With
                nextRowNumber = 0
            End If
            If currentRowNumber >= SceneStartRow And currentRowNumber < SceneGrid.RowsCount Then
                SceneGrid(currentRowNumber, 1).Image = Nothing
                SceneGrid(currentRowNumber, 1).View = VC_Name_Normal
                SceneGrid(currentRowNumber, 5).View = VC_Loop_Normal
                With CType(m_data.scenes(currentRowNumber - SceneStartRow + 1), IS1200_data.scene)
                    SceneGrid(currentRowNumber, 5).Value = IIf(.loop > 0, .loop.ToString, "")
                End With
                currentRowNumber = 0
            End If

            SceneGrid.Refresh()
        Else
            ' Holds the loopVal seen when the current row was last entered. When that row is left,
            ' its loop cell is reset only if this value was 0, so a row entered with a nonzero
            ' loop value keeps its running loop text.
            Static storedLoopValue As Integer = 0

            ' Rows change only when the scene changes. For example, currentScene 4 with
            ' SceneStartRow 3 gives row 6. The old row's name cell is restored and the new row's
            ' number is stored.
            If currentRowNumber <> (currentScene + SceneStartRow - 1) Then
                If currentRowNumber >= SceneStartRow And currentRowNumber < SceneGrid.RowsCount Then
                    SceneGrid(currentRowNumber, 1).Image = Nothing
                    SceneGrid(currentRowNumber, 1).View = VC_Name_Normal

                    If storedLoopValue = 0 Then
                        SceneGrid(currentRowNumber, 5).View = VC_Loop_Normal
                        With CType(m_data.scenes(currentRowNumber - SceneStartRow + 1), IS1200_data.scene)
                            SceneGrid(currentRowNumber, 5).Value = IIf(.loop > 0, .loop.ToString, "")
                        End With
                    End If
                End If
                currentRowNumber = currentScene + SceneStartRow - 1
                storedLoopValue = loopVal

                If currentRowNumber >= SceneStartRow And currentRowNumber < SceneGrid.RowsCount Then
                    ' The loop text is written only when the row changes, as "loopVal [loopID]":
                    ' loopVal 2 with loopID 1 shows "2 [1]". Later calls for the same scene do not
                    ' update it.
                    If loopID > 0 Then
                        SceneGrid(currentRowNumber, 5).View = VC_Loop_Run
                        SceneGrid(currentRowNumber, 5).Value = loopVal.ToString & " [" & loopID.ToString & "]"
                    End If
                End If

            End If

            ' Redrawn on every call. The bar is fadePercent * 2 pixels long, so 50% fills 100 of
            ' the 200 pixels. With a follow in use, fade is drawn in blue in the top half and
            ' follow in red in the bottom half; otherwise fade takes the full height.
            If currentRowNumber < SceneGrid.RowsCount Then
                ' draw progress bar
                oDrawing.Clear(Color.LightGreen)
                If followUsed Then
                    oDrawing.FillRectangle(hBrush, New Rectangle(0, 0, fadePercent * 2, 10))
                    oDrawing.FillRectangle(fBrush, New Rectangle(0, 10, followPercent * 2, 10))
                Else
                    oDrawing.FillRectangle(hBrush, New Rectangle(0, 0, fadePercent * 2, 20))
                End If
                SceneGrid(currentRowNumber, 1).View = VC_Name_Run
                SceneGrid(currentRowNumber, 1).Image = oBitmap
            End If

            ' The next scene's row only gets the VC_Name_Next view. When the next scene changes,
            ' the old next row's name cell goes back to normal and its loop column is left as it
            ' is.
            If nextRowNumber <> (nextScene + SceneStartRow - 1) Then
                If nextRowNumber >= SceneStartRow And nextRowNumber < SceneGrid.RowsCount Then
                    SceneGrid(nextRowNumber, 1).Image = Nothing
                    SceneGrid(nextRowNumber, 1).View = VC_Name_Normal
                End If
                nextRowNumber = (nextScene + SceneStartRow - 1)
                If nextRowNumber >= SceneStartRow And nextRowNumber < SceneGrid.RowsCount Then
                    SceneGrid(nextRowNumber, 1).View = VC_Name_Next
                End If
            End If
            ' One Refresh after all cell changes, so the grid repaints once per call.
            SceneGrid.Refresh()
        End If
    End Sub

    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------
    Private Sub snoopControl(ByVal o As Control, _
                             Optional ByVal level As Integer = 0)
        ' Walks the control tree depth first through every child. The static index is counted once
        ' per control across all calls, and level is passed ByVal, so each level + 1 reaches only
        ' that control's children.
        Static index As Integer = 0

        index += 1
        level += 1

        For Each oc As Control In o.Controls
            snoopControl(oc, level)
        Next

    End Sub

    Private Sub FindHardware( _
            ByVal supressLog As Boolean)
        Try
            ' The mode buttons stay disabled unless a port gets selected; only
            ' cbPort_SelectedIndexChanged enables them again. When no hardware is found, or an
            ' exception occurs, they remain disabled.
            EnableModeButtons(False)
            If Not supressLog Then log(0, "Attempting to locate iSplay Units ...")
            ' Old port entries are removed before the search, so the list holds only ports from
            ' this search.
            cbPort.Items.Clear()

            m_IS1200.FindHardware()
            Dim count As Integer = m_IS1200.Hardware.Count
            If count = 0 Then
                If Not supressLog Then log(1, "No hardware found." & vbCrLf & "Check that the iSplay unit has power and the USB cable is connected.")
                Exit Sub
            End If

            For Each port As String In m_IS1200.Hardware
                cbPort.Items.Add(port)
            Next

            Select Case m_IS1200.Hardware.Count
                Case 0
                    cbPort.SelectedIndex = -1
                Case 1
                    If Not supressLog Then log(0, "Found one iSplay unit and selected it")
                    ' Setting SelectedIndex raises cbPort_SelectedIndexChanged, which selects the
                    ' port on the hardware and enables the mode buttons without any user action.
                    cbPort.SelectedIndex = 0
                Case Else
                    ' With several units found, no item is selected, and the buttons wait until
                    ' the user picks a port.
                    If Not supressLog Then log(0, "Found " & m_IS1200.Hardware.Count & " iSplay devices. Select the iSplay unit required.")
            End Select
        Catch ex As Exception
            log(ex)
        End Try
    End Sub
    Private Sub cbPort_SelectedIndexChanged(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) Handles cbPort.SelectedIndexChanged
        ' Passes the chosen port name to the hardware object, then enables the mode buttons, which
        ' finishes the sequence begun in FindHardware.
        m_IS1200.selectPort(cbPort.SelectedItem.ToString)
        EnableModeButtons(True)
    End Sub

    Private Sub EH_ConfirmYesNo(ByVal sMessage As String, _
                                ByRef confirm As Boolean)
        Dim result As MsgBoxResult

        result = MsgBox(sMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Confirm")
        If result = MsgBoxResult.Yes Then confirm = True
    End Sub

    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------

#Region "Data editing"
    ''' <summary>
    ''' Refreshes all three settings-related tabs from m_data after the data changes.
    ''' </summary>
    Public Sub EH_Data_UpdateSettings()
        Settings_Update_GUI()
        InputTriggers_Update_GUI()
        Scheduler_Update_GUI()
    End Sub
    Private Sub TabControl1_SelectedIndexChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Each tab is reloaded from m_data when it is shown, so it reflects changes made while it
        ' was hidden. Tabs 0, 4, 5 and any others do nothing.
        Select Case TabControl1.SelectedIndex
            Case 0  'log tab. Nothing to do 
            Case 1
                Settings_Update_GUI()
            Case 2
                InputTriggers_Update_GUI()
            Case 3
                Scheduler_Update_GUI()
            Case 4
            Case 5
            Case Else

        End Select
    End Sub

    Private Sub Settings_Update_GUI()
        Dim scene As IS1200_data.scene

        ' While bLock is True, Settings_GUI_EH returns at once, so the CheckedChanged and
        ' SelectedIndexChanged events raised by the assignments below do not write back into
        ' m_data.
        bLock = True

        ' A setup with no filename shows its title inside asterisks. A saved setup shows the
        ' quoted title and the filename.
        If m_data.filename = "" Then
            Me.Text = Application.ProductName & " V" & Application.ProductVersion & " *" & m_data.title & "*"
        Else
            Me.Text = Application.ProductName & " V" & Application.ProductVersion & " '" & m_data.title & "' (" & m_data.filename & ")"
        End If

        tbSetupName.Text = m_data.title
        tbSetupAuthor.Text = m_data.author

        tbSetupDate.Text = Format$(m_data.DTstamp, "dd MMM yyyy HH:mm:ss")

        ' A slot count outside the five sizes still selects the 512 button, but m_data.dmxslots is
        ' left as it is because bLock suppresses the handler.
        Select Case m_data.dmxslots
            Case 32 : rbDMX32.Checked = True
            Case 64 : rbDMX64.Checked = True
            Case 128 : rbDMX128.Checked = True
            Case 256 : rbDMX256.Checked = True
            Case 512 : rbDMX512.Checked = True
            Case Else : rbDMX512.Checked = True
        End Select

        Select Case m_data.startupMode
            Case IS1200_data.StartUpModeType.STARTUP_OFFLINE : rbStartupOffline.Checked = True
            Case IS1200_data.StartUpModeType.STARTUP_ONLINE : rbStartupOnline.Checked = True
            Case IS1200_data.StartUpModeType.STARTUP_BACKUP : rbStartupBackup.Checked = True
        End Select

        ' Trigger Tab
        cboOnlineTriggerScene.Items.Clear()
        ' The backup list gets an extra first item, "NONE", so its index equals backupTriggerScene
        ' directly, with 0 meaning disabled. The online list has no such item, so its index is
        ' onlineTriggerScene - 1.
        cboBackupTriggerScene.Items.Clear()
        cboBackupTriggerScene.Items.Add("NONE (Disabled)")
        For Each scene In m_data.scenes
            cboOnlineTriggerScene.Items.Add(scene.id.ToString & ": " & scene.name)
            cboBackupTriggerScene.Items.Add(scene.id.ToString & ": " & scene.name)
        Next

        ' Values above the scene count are reset to 0, which leaves the online list with no
        ' selection (-1). For example, with 10 scenes, 11 becomes 0 and 10 selects index 9.
        If m_data.onlineTriggerScene > cboOnlineTriggerScene.Items.Count Then
            m_data.onlineTriggerScene = 0
        End If
        cboOnlineTriggerScene.SelectedIndex = m_data.onlineTriggerScene - 1

        ' Uses >= because the list holds one more item than there are scenes. With 10 scenes there
        ' are 11 items, so 11 resets to 0, which is NONE.
        If m_data.backupTriggerScene >= cboBackupTriggerScene.Items.Count Then
            m_data.backupTriggerScene = 0
        End If
        cboBackupTriggerScene.SelectedIndex = m_data.backupTriggerScene
        ' The delay and go-online options can be used only when a backup trigger scene is chosen.
        tbBackupTriggerDelaySeconds.Enabled = m_data.backupTriggerScene > 0
        rbBackupTriggerBackup.Enabled = m_data.backupTriggerScene > 0
        rbBackupTriggerOnline.Enabled = m_data.backupTriggerScene > 0
        cbBackupResume.Checked = m_data.backupResume
        tbBackupTriggerDelaySeconds.Text = m_data.backupTriggerDelaySeconds.ToString
        If m_data.backupTriggerGoOnline Then
            rbBackupTriggerOnline.Checked = True
        Else
            rbBackupTriggerBackup.Checked = True
        End If

        bLock = False
    End Sub
    Private Sub Settings_GUI_EH(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles _
                tbSetupName.LostFocus, _
                tbSetupAuthor.LostFocus, _
                rbDMX32.CheckedChanged, _
                rbDMX64.CheckedChanged, _
                rbDMX128.CheckedChanged, _
                rbDMX256.CheckedChanged, _
                rbDMX512.CheckedChanged, _
                rbStartupOffline.CheckedChanged, _
                rbStartupOnline.CheckedChanged, _
                rbStartupBackup.CheckedChanged, _
                cboOnlineTriggerScene.SelectedIndexChanged, _
                cboBackupTriggerScene.SelectedIndexChanged, _
                tbBackupTriggerDelaySeconds.LostFocus, _
                cbBackupResume.CheckedChanged, _
                rbBackupTriggerBackup.CheckedChanged, _
                rbBackupTriggerOnline.CheckedChanged

        Try
            If bLock Then Exit Sub

            ' Select Case True runs the first Case whose sender matches the control that raised
            ' the event.
            Select Case True
                Case sender.Equals(tbSetupName)
                    ' The box is filled again from the property, so it shows whatever m_data holds
                    ' after the assignment.
                    m_data.title = tbSetupName.Text
                    tbSetupName.Text = m_data.title
                Case sender.Equals(tbSetupAuthor)
                    m_data.author = tbSetupAuthor.Text
                    tbSetupAuthor.Text = m_data.author
                Case sender.Equals(rbDMX32)
                    ' CheckedChanged fires both for the button being unchecked and for the one
                    ' being checked. The Checked test makes only the newly checked button apply
                    ' its size.
                    If rbDMX32.Checked Then m_data.SetCapacity(32, 30, False)
                Case sender.Equals(rbDMX64)
                    If rbDMX64.Checked Then m_data.SetCapacity(64, 30, False)
                Case sender.Equals(rbDMX128)
                    If rbDMX128.Checked Then m_data.SetCapacity(128, 30, False)
                Case sender.Equals(rbDMX256)
                    If rbDMX256.Checked Then m_data.SetCapacity(256, 30, False)
                Case sender.Equals(rbDMX512)
                    If rbDMX512.Checked Then m_data.SetCapacity(512, 30, False)
                Case sender.Equals(rbStartupOffline)
                    If rbStartupOffline.Checked Then
                        m_data.startupMode = IS1200_data.StartUpModeType.STARTUP_OFFLINE
                    End If
                Case sender.Equals(rbStartupOnline)
                    If rbStartupOnline.Checked Then
                        m_data.startupMode = IS1200_data.StartUpModeType.STARTUP_ONLINE
                    End If
                Case sender.Equals(rbStartupBackup)
                    If rbStartupBackup.Checked Then
                        m_data.startupMode = IS1200_data.StartUpModeType.STARTUP_BACKUP
                    End If

                Case sender.Equals(cboOnlineTriggerScene)
                    ' Adds 1 to store a 1-based scene. No selection (-1) stores 0.
                    m_data.onlineTriggerScene = cboOnlineTriggerScene.SelectedIndex + 1
                Case sender.Equals(cbBackupResume)
                    m_data.backupResume = cbBackupResume.Checked

                Case sender.Equals(cboBackupTriggerScene)
                    ' Index 0, NONE, stores 0 and disables the dependent controls. Any other index
                    ' is the scene number itself.
                    m_data.backupTriggerScene = cboBackupTriggerScene.SelectedIndex
                    tbBackupTriggerDelaySeconds.Enabled = m_data.backupTriggerScene > 0
                    rbBackupTriggerBackup.Enabled = m_data.backupTriggerScene > 0
                    rbBackupTriggerOnline.Enabled = m_data.backupTriggerScene > 0
                Case sender.Equals(tbBackupTriggerDelaySeconds)
                    Try
                        ' CByte accepts only whole values from 0 to 255. Text that is not a number
                        ' or is out of range, such as "300", throws, and the box goes back to the
                        ' stored value.
                        m_data.backupTriggerDelaySeconds = CByte(tbBackupTriggerDelaySeconds.Text)
                    Catch ex As Exception
                        tbBackupTriggerDelaySeconds.Text = m_data.backupTriggerDelaySeconds.ToString
                    End Try
                Case sender.Equals(rbBackupTriggerBackup)
                    If rbBackupTriggerBackup.Checked Then
                        m_data.backupTriggerGoOnline = False
                    End If
                Case sender.Equals(rbBackupTriggerOnline)
                    If rbBackupTriggerOnline.Checked Then
                        m_data.backupTriggerGoOnline = True
                    End If
            End Select
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Control"
    Private Sub ToolStripTxtGotoSceneNumber_KeyDown( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles ToolStripTxtGotoSceneNumber.KeyDown

        ' Enter in the go-to box does what the GOTO button does. SuppressKeyPress keeps the key
        ' from being passed on to the text box.
        Select Case e.KeyCode
            Case Keys.Enter
                sendGOTO()
                e.SuppressKeyPress = True
        End Select

    End Sub

    Private Sub Scene_GUI_EH(ByVal sender As Object, _
                             ByVal e As System.EventArgs) _
                             Handles ToolStripBtnModeReset.Click, _
                             ToolStripBtnModeOffline.Click, _
                             ToolStripBtnModeOnline.Click, _
                             ToolStripBtnModeDMXpreview.Click, _
                             ToolStripBtnModeBackup.Click, _
                             ToolStripBtnGOTO.Click, _
                             ToolStripBtnModeDMXcapture.Click, _
                             ToolStripBtnModeDMXcaptureInsert.Click, _
                             ToolStripBtnPause.Click, _
                             ToolStripBtnResume.Click, _
                             ToolStripBtnGOnext.Click, _
                             ToolStripBtnGOback.Click, _
                             cbScenePercent.CheckedChanged, _
                             cbMonitor.CheckedChanged, _
                             ToolStripBtnTogglePauseResume.Click
        '----------------------------------------------------------------------------------------
        Try
            ' Mode buttons only ask the hardware for a mode; their checked states are set later by
            ' EH_HW_ModeChanged when the hardware reports the change.
            Select Case True
                Case sender.Equals(cbScenePercent) : Scene_RefreshAll()
                Case sender.Equals(cbMonitor)
                    ' The GO buttons follow the monitor checkbox, and the same setting is sent to
                    ' the hardware.
                    EnableGoButtons(cbMonitor.Checked)
                    m_IS1200.SetMonitor(cbMonitor.Checked)
                Case sender.Equals(ToolStripBtnModeReset) : m_IS1200.SetMode(IS1200_hardware.modeType.MODE_RESET)
                Case sender.Equals(ToolStripBtnModeOffline) : m_IS1200.SetMode(IS1200_hardware.modeType.MODE_OFFLINE)
                Case sender.Equals(ToolStripBtnModeOnline) : m_IS1200.SetMode(IS1200_hardware.modeType.MODE_ONLINE)
                Case sender.Equals(ToolStripBtnModeBackup) : m_IS1200.SetMode(IS1200_hardware.modeType.MODE_BACKUP)
                Case sender.Equals(ToolStripBtnModeDMXpreview)
                    m_IS1200.SetMode(IS1200_hardware.modeType.MODE_PREVIEW_DMX)
                    PreviewRow(True)
                Case sender.Equals(ToolStripBtnModeDMXcapture)
                    ' bCaptureInsert is set before the capture starts, so EH_HW_ModeChanged can
                    ' tell which capture button to check and which status to show. The result of
                    ' captureValues is not used.
                    bCaptureInsert = False
                    If captureValues(False) Then
                    End If
                Case sender.Equals(ToolStripBtnModeDMXcaptureInsert)
                    bCaptureInsert = True
                    If captureValues(True) Then
                    End If

                Case sender.Equals(ToolStripBtnGOnext)
                    ' Each toolbar action is sent with 0 as its second argument.
                    m_IS1200.PerformAction(IS1200_hardware.actionType.GONEXT, 0)

                Case sender.Equals(ToolStripBtnGOback)
                    m_IS1200.PerformAction(IS1200_hardware.actionType.GOBACK, 0)

                Case sender.Equals(ToolStripBtnPause)
                    m_IS1200.PerformAction(IS1200_hardware.actionType.PAUSE, 0)

                Case sender.Equals(ToolStripBtnResume)
                    m_IS1200.PerformAction(IS1200_hardware.actionType.RESUMEPAUSE, 0)

                Case sender.Equals(ToolStripBtnTogglePauseResume)
                    m_IS1200.PerformAction(IS1200_hardware.actionType.TOGGLEPAUSE, 0)

                Case sender.Equals(ToolStripBtnGOTO)
                    sendGOTO()

            End Select
        Catch ex As Exception
            ' Errors from any branch go to HandleError, not to the log.
            HandleError(ex)
        End Try

    End Sub


    Private Sub EH_Data_SceneCapacityChanged()
        ' The grid has SceneStartRow extra rows beyond the scenes and
        ' SlotStartCol columns before slot 1.
        Dim requiredRows As Integer = (m_data.sceneCount + SceneStartRow)
        ' Columns are sized as dmxslots + SlotStartCol, and each slot's column is slotID +
        ' SlotStartCol - 1. For example, with SlotStartCol 6, slot 1 is column 6.
        Dim requiredCols As Integer = (m_data.dmxslots + SlotStartCol)
        SceneGrid.Redim(requiredRows, requiredCols)
        Dim col As Integer
        Dim slotID As Integer
        For slotID = 1 To m_data.dmxslots
            col = (slotID + SlotStartCol) - 1
            ' Header, name and type cells are built only where the slot number cell is empty, so
            ' columns kept through Redim keep their cells and only new columns are built.
            If SceneGrid(slotNumRow, col) Is Nothing Then
                SceneGrid.Columns(col).Width = 35

                SceneGrid(slotNumRow, col) = New SourceGrid3.Cells.Real.Header(slotID.ToString)
                SceneGrid(nameRow, col) = New SourceGrid3.Cells.Real.Cell(vbNullString, m_edit)
                SceneGrid(nameRow, col).View = VC_CH_Name
                SceneGrid(typeRow, col) = New SourceGrid3.Cells.Real.Cell(vbNullString, m_edit)
            End If
            ' The name and type display are refreshed for every slot. dmxName and DisplaySlotType
            ' take the 0-based slot index.
            SceneGrid(nameRow, col).Value = m_data.dmxName(slotID - 1)
            DisplaySlotType(slotID - 1)
        Next


        ' Refills every scene row after the grid has been reshaped.
        Scene_RefreshAll()
    End Sub
    Private Sub EH_Data_SceneInserted(ByVal oScene As IS1200_data.scene)
        Try

            ' The row is worked out from the scene id. It is inserted empty first and then filled
            ' by Scene_Refresh, and focus goes to its name cell. Any exception is ignored.
            Dim row As Integer = (oScene.id + SceneStartRow) - 1
            SceneGrid.Rows.Insert(row)

            Scene_Refresh(oScene)

            SceneGrid(row, 1).Focus()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub EH_Data_SceneDeleted(ByVal sceneNumber As Integer)
        ' Removes the row for the scene, then focuses the row now at that position, which is the
        ' scene that followed. Any exception, including one from Focus, is ignored.
        Dim row As Integer = (sceneNumber + SceneStartRow) - 1
        Try
            SceneGrid.Rows.Remove(row)
            SceneGrid(row, 1).Focus()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub EH_Data_SceneInfoChanged(ByVal oScene As IS1200_data.scene)
        Scene_RefreshInfo(oScene)
    End Sub
    Private Sub EH_Data_SceneSlotChanged(ByVal oScene As IS1200_data.scene, ByVal slotID As Integer)
        Scene_RefreshSlot(oScene, slotID)
    End Sub
    Private Sub EH_HW_ModeChanged(ByVal mode As IS1200_hardware.modeType)
        ' Every mode button is cleared first, so at most one is checked afterwards. Programming
        ' mode and any unlisted mode leave all of them unchecked.
        ToolStripBtnModeReset.CheckState = CheckState.Unchecked
        ToolStripBtnModeOffline.CheckState = CheckState.Unchecked
        ToolStripBtnModeOnline.CheckState = CheckState.Unchecked
        ToolStripBtnModeBackup.CheckState = CheckState.Unchecked
        ToolStripBtnModeDMXpreview.CheckState = CheckState.Unchecked
        ToolStripBtnModeDMXcapture.CheckState = CheckState.Unchecked
        ToolStripBtnModeDMXcaptureInsert.CheckState = CheckState.Unchecked

        Select Case mode
            'Preview, capture
            Case IS1200_hardware.modeType.MODE_RESET
                status("iSplay Reset")
                ToolStripBtnModeReset.CheckState = CheckState.Checked
            Case IS1200_hardware.modeType.MODE_PROGRAMMING
                status("iSplay Programming Mode")
            Case IS1200_hardware.modeType.MODE_OFFLINE
                status("iSplay Offline")
                ToolStripBtnModeOffline.CheckState = CheckState.Checked
            Case IS1200_hardware.modeType.MODE_ONLINE
                status("iSplay Online")
                ToolStripBtnModeOnline.CheckState = CheckState.Checked
            ' Online-from-backup checks the same Online button, and every backup sub-state below
            ' checks the Backup button. Only the status text tells them apart.
            Case IS1200_hardware.modeType.MODE_ONLINE_S1
                status("iSplay Online from Backup")
                ToolStripBtnModeOnline.CheckState = CheckState.Checked

            Case IS1200_hardware.modeType.MODE_CAPTURE_DMX
                If bCaptureInsert Then
                    status("iSplay Capture DMX (insert)")
                    ToolStripBtnModeDMXcaptureInsert.CheckState = CheckState.Checked
                Else
                    status("iSplay Capture DMX")
                    ToolStripBtnModeDMXcapture.CheckState = CheckState.Checked
                End If


            Case IS1200_hardware.modeType.MODE_PREVIEW_DMX
                status("iSplay Preview DMX ...")
                ToolStripBtnModeDMXpreview.CheckState = CheckState.Checked

                'Backup
            Case IS1200_hardware.modeType.MODE_BACKUP
                status("iSplay Backup Start (0)")
                ToolStripBtnModeBackup.CheckState = CheckState.Checked
            Case IS1200_hardware.modeType.MODE_BACKUP_S1
                status("iSplay Backup Listen DMX (1)")
                ToolStripBtnModeBackup.CheckState = CheckState.Checked
            Case IS1200_hardware.modeType.MODE_BACKUP_S2
                status("iSplay Backup Copy DMX (2)")
                ToolStripBtnModeBackup.CheckState = CheckState.Checked
            Case IS1200_hardware.modeType.MODE_BACKUP_S3
                status("iSplay Backup Hold (3)")
                ToolStripBtnModeBackup.CheckState = CheckState.Checked
            Case IS1200_hardware.modeType.MODE_BACKUP_S4
                status("iSplay Backup Replay (4)")
                ToolStripBtnModeBackup.CheckState = CheckState.Checked
        End Select
        ' Lets the status and button changes paint before control goes back to the caller.
        Application.DoEvents()
    End Sub
    Private Sub EH_ContextMenu_Show( _
            ByVal row As Integer, _
            ByVal x As Integer, _
            ByVal y As Integer)
        ' The row is saved in m_row because CMS_Click runs later, when a menu item is clicked, and
        ' needs to know which row the menu was opened on.
        m_row = row
        ContextMenuStrip1.Show(SceneGrid, New Point(x, y))
    End Sub
    Private Sub EH_ContextMenu_MouseDown( _
            ByVal row As Integer, _
            ByVal x As Integer, _
            ByVal y As Integer)
        '-----
        SceneGrid(row, 1).Focus()
        ' Replaces any selection with the whole clicked row, from column 0 to the last column.
        SceneGrid.Selection.Clear()
        SceneGrid.Selection.Add(New SourceGrid3.Range(row, 0, row, SceneGrid.ColumnsCount - 1))
    End Sub

    Private Sub CMS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        CMS_Delete.Click, _
        CMS_Insert1.Click, CMS_Insert5.Click, CMS_Insert10.Click, _
        CMS_InsertBelow10.Click, CMS_InsertBelow5.Click, CMS_InsertBelow1.Click, CMS_AutoFillZeros.Click, CMS_AutoRemoveZeros.Click
        '---------------

        Dim scene As Integer

        Select Case True
            ' Rows above SceneStartRow are ignored. Otherwise the row becomes a scene number: with
            ' SceneStartRow 3, m_row 3 deletes scene 1.
            Case sender.Equals(CMS_Delete)
                If m_row >= SceneStartRow Then
                    scene = (m_row - SceneStartRow) + 1
                    m_data.sceneDelete(scene)
                End If
            ' Each insert item passes how many scenes to insert and whether to insert below the
            ' row.
            Case sender.Equals(CMS_Insert1) : MenuInsert(1, False)
            Case sender.Equals(CMS_Insert5) : MenuInsert(5, False)
            Case sender.Equals(CMS_Insert10) : MenuInsert(10, False)

            Case sender.Equals(CMS_InsertBelow1) : MenuInsert(1, True)
            Case sender.Equals(CMS_InsertBelow5) : MenuInsert(5, True)
            Case sender.Equals(CMS_InsertBelow10) : MenuInsert(10, True)
            Case sender.Equals(CMS_AutoFillZeros) : AutoFillZeros()
            Case sender.Equals(CMS_AutoRemoveZeros) : AutoRemoveZeros()
        End Select
    End Sub



#End Region

End Class
