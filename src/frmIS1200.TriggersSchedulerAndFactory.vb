' Builds and drives the input-trigger and scheduler editors of the form, plus test-tab buttons for
' the device clock and ADC readings, and a grid controller that reports mouse presses. Each editor
' writes the user's change into an item from m_data and then redraws from that item, so the
' display shows the value as the item stored it. The shared bLock flag is set while code fills
' controls, and the handlers exit while it is set, which stops programmatic changes from being
' written back into the data. Trigger controls are created at run time with "prefix_index" names,
' which the handlers split to find the field and the trigger row.
Option Explicit On

Imports System
Imports System.Text
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.IO.File

Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.InteropServices

Imports SourceGrid3
Imports DevAge.Drawing

Partial Public Class frmIS1200
    Inherits System.Windows.Forms.Form


#Region "Scheduler tab"

    ''' <summary>
    ''' Creates one row of controls per input trigger on TabInputTriggers, under four column
    ''' headings.
    ''' </summary>
    Private Sub InitInputTriggers()

        ' Held for the whole build so that InputTrigger_GUI_EH ignores any event raised while the
        ' rows are being created.
        bLock = True

        'row title
        Dim sb As New StringBuilder

        Dim cnt As Integer
        Dim col As Integer
        Dim colCount As Integer

        Dim lbl As Label

        Dim objParent As Control

        'add the column titles

        objParent = TabInputTriggers

        ' Each of the four headings uses the same Left as the matching control in every trigger
        ' row below, so the columns line up.
        colCount = 4
        For col = 1 To colCount

            ' add the label
            lbl = New Label()
            lbl.Name = "ITlblCol_" & col.ToString
            lbl.Parent = TabInputTriggers
            lbl.Top = 10
            lbl.AutoSize = True

            ' set label title and position/width based on column
            Select Case col

                Case 1
                    lbl.Left = 100
                    lbl.Text = "Name"

                Case 2
                    lbl.Left = 260
                    lbl.Text = "Action"

                Case 3
                    lbl.Left = 420
                    lbl.Text = "Scene"

                Case 4
                    lbl.Left = 580
                    lbl.Text = "Fade Override Time"

            End Select

            ' Dropping the local reference does not remove the label, because its parent's
            ' Controls collection keeps it.
            lbl = Nothing

        Next col


        ' add the arrays
        Dim ctrlParent As Control

        Dim it As IS1200_data.inputTrigger

        Dim top As Integer

        ctrlParent = TabInputTriggers

        ' Rows run from 0 to inputTriggerCount - 1, so a count of 0 creates only the headings.
        For cnt = 0 To m_data.inputTriggerCount - 1
            it = m_data.inputTriggerItem(cnt)

            ' add other controls and populate with data
            top = 30 + cnt * 19
            Dim lbl2 As Label
            Dim tb As TextBox
            Dim cb As ComboBox

            ' Rows are 19 pixels apart starting at 30, so row 2 sits at top 68; the index label is
            ' moved down 4 to line up with the text in the boxes.
            lbl2 = New Label()
            ' The suffix after the underscore is the trigger index. InputTrigger_GUI_EH and
            ' InputTriggers_Update_GUI split the name on "_" to get it back, so a prefix must not
            ' contain an underscore.
            lbl2.Name = "ITlblTitle_" & cnt.ToString()
            lbl2.Parent = ctrlParent
            lbl2.Left = 10
            lbl2.Top = top + 4
            lbl2.AutoSize = True
            lbl2.Text = cnt.ToString() & ":"
            lbl2 = Nothing

            tb = New TextBox()
            tb.Name = "ITtbName_" & cnt.ToString()
            tb.Parent = ctrlParent
            tb.Left = 100
            tb.Top = top
            tb.Width = 150
            tb.Text = it.name
            ' The name and the fade time are committed on LostFocus, not on each keystroke, so a
            ' half-typed value is never parsed.
            AddHandler tb.LostFocus, AddressOf InputTrigger_GUI_EH
            tb = Nothing

            cb = New ComboBox()
            cb.DropDownStyle = ComboBoxStyle.DropDownList
            cb.Name = "ITcbAction_" & cnt.ToString()
            cb.Parent = ctrlParent
            cb.Left = 260
            cb.Top = top
            cb.Width = 150
            ' The list position of each entry equals the bracketed action number, because the
            ' handler stores SelectedIndex directly as the action.
            cb.Items.Add("[0] Disable")
            cb.Items.Add("[1] Trigger Scene #")
            cb.Items.Add("[2] GO+")
            cb.Items.Add("[3] GO-")
            cb.Items.Add("[4] Pause")
            cb.Items.Add("[5] Resume")
            cb.Items.Add("[6] Toggle Pause/Resume")
            cb.Items.Add("[7] Reset State")
            cb.Items.Add("[8] Online State")
            cb.Items.Add("[9] Offline State")
            cb.Items.Add("[10] Backup State")
            AddHandler cb.SelectedIndexChanged, AddressOf InputTrigger_GUI_EH
            cb = Nothing

            ' The scene list is left empty here; InputTriggers_Update_GUI fills it with "<SELECT>"
            ' plus one entry per scene.
            cb = New ComboBox()
            cb.DropDownStyle = ComboBoxStyle.DropDownList
            cb.Name = "ITcbScene_" & cnt.ToString()
            cb.Parent = ctrlParent
            cb.Left = 420
            cb.Top = top
            cb.Width = 150
            AddHandler cb.SelectedIndexChanged, AddressOf InputTrigger_GUI_EH
            cb = Nothing

            tb = New TextBox()
            tb.Name = "ITtbFadeOverrideTime_" & cnt.ToString()
            tb.Parent = ctrlParent
            tb.Left = 580
            tb.Top = top
            tb.Width = 100
            tb.Text = it.FormatFORTime()
            AddHandler tb.LostFocus, AddressOf InputTrigger_GUI_EH
            tb = Nothing

        Next cnt

        bLock = False


    End Sub

    ''' <summary>
    ''' Writes the edited control's value into its trigger, then reads it back so the control shows
    ''' the value as the item kept it, for example fade time text reformatted by FormatFORTime.
    ''' </summary>
    Private Sub InputTrigger_GUI_EH(ByVal sender As Object, ByVal e As System.EventArgs)

        If bLock Then Exit Sub

        bLock = True

        Try

            Dim sArr() As String

            Dim cnt As Integer

            Dim sName As String

            Dim ctrl As Control
            Dim it As IS1200_data.inputTrigger

            ctrl = sender

            'name = item ID
            sArr = ctrl.Name.Split("_")

            sName = sArr(0)
            ' The index is converted from the name's suffix text. A name without "_" or with a
            ' suffix that is not a number throws, and the Catch swallows it, leaving the data
            ' untouched.
            cnt = sArr(1)

            'Find the item being altered
            it = m_data.inputTriggerItem(cnt)

            'Set the item value
            Select Case sName
                Case "ITtbName"
                    it.name = CType(ctrl, TextBox).Text

                Case "ITcbAction"
                    it.action = CType(ctrl, ComboBox).SelectedIndex

                Case "ITcbScene"
                    it.sceneID = CType(ctrl, ComboBox).SelectedIndex

                Case "ITtbFadeOverrideTime"
                    it.SetFORTime(CType(ctrl, TextBox).Text)
            End Select

            'refresh value from the item
            Select Case sName
                ' Writing SelectedIndex back raises SelectedIndexChanged again, but bLock is still
                ' set, so that nested call returns at once.
                Case "ITtbName"
                    CType(ctrl, TextBox).Text = it.name

                Case "ITcbAction"
                    CType(ctrl, ComboBox).SelectedIndex = it.action

                Case "ITcbScene"
                    CType(ctrl, ComboBox).SelectedIndex = it.sceneID

                Case "ITtbFadeOverrideTime"
                    CType(ctrl, TextBox).Text = it.FormatFORTime()
            End Select

        Catch ex As Exception
            ' Any failure ends the edit quietly, and Finally still clears bLock.
            Exit Try


        Finally

            bLock = False
        End Try


    End Sub

    ''' <summary>
    ''' Refreshes every trigger row from m_data. The scene lists are rebuilt each time, so added or
    ''' renamed scenes appear.
    ''' </summary>
    Private Sub InputTriggers_Update_GUI()

        bLock = True

        Dim ctrl As Control

        Dim sArr() As String

        Dim cnt As Integer

        Dim sName As String

        Dim it As IS1200_data.inputTrigger

        Dim cb As ComboBox
        Dim sc As IS1200_data.scene

        ' Column headings also split into a prefix and a number, but "ITlblCol" matches no case,
        ' so they are left alone; a control name without "_" throws and is skipped by the Catch.
        For Each ctrl In TabInputTriggers.Controls

            Try
                'name = item ID
                sArr = ctrl.Name.Split("_")

                sName = sArr(0)
                cnt = sArr(1)

                'Find the item being shown
                it = m_data.inputTriggerItem(cnt)

                'Set the control value from the item
                Select Case sName

                    Case "ITlblTitle"
                        ' Replaces the "n:" text written at build time with the trigger's title.
                        CType(ctrl, Label).Text = it.title

                    Case "ITtbName"
                        CType(ctrl, TextBox).Text = it.name

                    Case "ITcbAction"
                        CType(ctrl, ComboBox).SelectedIndex = it.action

                    Case "ITcbScene"
                        cb = CType(ctrl, ComboBox)
                        cb.Items.Clear()
                        ' Entry 0 is the "<SELECT>" placeholder, so the scene at zero-based
                        ' position k in m_data.scenes sits at list position k+1, and a sceneID of
                        ' 0 selects no scene. For example, with two scenes, a sceneID of 2 selects
                        ' the second one.
                        cb.Items.Add("<SELECT>")
                        cb.SelectedIndex = 0

                        For Each sc In m_data.scenes
                            cb.Items.Add(sc.id.ToString() & ": " & sc.name)
                        Next
                        ' A sceneID past the end of the list throws, and the Catch leaves the list
                        ' on "<SELECT>", which was selected just before.
                        cb.SelectedIndex = it.sceneID


                    Case "ITtbFadeOverrideTime"
                        CType(ctrl, TextBox).Text = it.FormatFORTime
                End Select

            Catch ex As Exception
                Exit Try
            End Try

        Next

        bLock = False

    End Sub

    ''' <summary>
    ''' Rebuilds the action list, the scene list and the schedule list box, then selects the first
    ''' schedule so its editors are filled.
    ''' </summary>
    Private Sub Scheduler_Update_GUI()

        Try
            bLock = True

            ' OnClick scheduler tab, repopulate the dropdown & check selection item

            cboScheduleAction.SelectedIndex = -1
            cboScheduleAction.Items.Clear()
            cboScheduleAction.Items.Add("[0] Disable")
            cboScheduleAction.Items.Add("[1] Trigger Scene #")
            cboScheduleAction.Items.Add("[2] GO+")
            cboScheduleAction.Items.Add("[3] GO-")
            cboScheduleAction.Items.Add("[4] Pause")
            cboScheduleAction.Items.Add("[5] Resume")
            cboScheduleAction.Items.Add("[6] Toggle Pause/Resume")
            cboScheduleAction.Items.Add("[7] Reset State")
            cboScheduleAction.Items.Add("[8] Online State")
            cboScheduleAction.Items.Add("[9] Offline State")
            cboScheduleAction.Items.Add("[10] Backup State")

            cboScheduleScene.SelectedIndex = -1
            cboScheduleScene.Items.Clear()
            cboScheduleScene.Items.Add("<SELECT>")
            cboScheduleScene.SelectedIndex = 0
            Dim oScene As IS1200_data.scene
            For Each oScene In m_data.scenes
                cboScheduleScene.Items.Add(oScene.id.ToString() & ": " & oScene.name)
            Next

            Dim i As Integer

            ' Existing list entries are overwritten in place, and new ones are appended when the
            ' list is shorter than scheduleCount.
            For i = 0 To m_data.scheduleCount - 1
                If i >= lbScheduler.Items.Count Then
                    lbScheduler.Items.Add(m_data.scheduleItem(i).description())
                Else
                    lbScheduler.Items(i) = m_data.scheduleItem(i).description()
                End If
            Next

            lbScheduler.SelectedIndex = -1

            ' Both panels are hidden here; ScheduleUpdateGUI shows them again through the
            ' selection made in Finally.
            pnlScheduleBasic.Visible = False
            pnlScheduleAdvanced.Visible = False

        Catch ex As Exception
            Exit Try

        Finally
            bLock = False

            ' This runs after bLock is cleared, so the change from -1 to 0 raises
            ' SelectedIndexChanged. Scheduler_GUI_EH matches no field for lbScheduler and just
            ' calls ScheduleUpdateGUI for schedule 0.
            lbScheduler.SelectedIndex = 0 'select the first item on exit

        End Try


    End Sub

    ''' <summary>
    ''' Copies one schedule into every scheduler editor with bLock set, so the events these
    ''' assignments raise in Scheduler_GUI_EH and Schedule_CLB_ItemCheck return at once.
    ''' </summary>
    Private Sub ScheduleUpdateGUI(ByVal oScheduleItem As iSplay.IS1200_data.schedule)

        'populate the GUI with oScheduleItem without triggering event loop

        Try

            bLock = True

            Dim flags As ULong
            Dim clb As CheckedListBox = Nothing
            Dim tmpIndex As Integer
            Dim chk As Integer

            Dim oScene As IS1200_data.scene

            ' Schedule ids are one-based and list positions are zero-based, so id 1 updates list
            ' entry 0; this keeps the list text in step with edits.
            lbScheduler.Items(oScheduleItem.id - 1) = oScheduleItem.description()

            ' Type 0 hides both panels. Type 1 shows the basic panel with the single time-of-day
            ' box. Type 2 hides that box and shows the advanced panel with the four flag lists
            ' instead.
            Select Case oScheduleItem.type

                Case 0
                    rbScheduleDisable.Checked = True
                    pnlScheduleBasic.Visible = False
                    pnlScheduleAdvanced.Visible = False

                Case 1
                    rbScheduleBasic.Checked = True

                    lblScheduleTime.Visible = True
                    tbScheduleTime.Visible = True
                    pnlScheduleBasic.Visible = True
                    pnlScheduleAdvanced.Visible = False

                Case 2
                    rbScheduleAdvanced.Checked = True

                    lblScheduleTime.Visible = False
                    tbScheduleTime.Visible = False
                    pnlScheduleBasic.Visible = True
                    pnlScheduleAdvanced.Visible = True

            End Select

            tbScheduleName.Text = oScheduleItem.name
            cboScheduleAction.SelectedIndex = oScheduleItem.action
            tbScheduleFadeOverride.Text = oScheduleItem.FormatFORTime()
            ' TimeOfDay drops the date, so the box shows only hours, minutes and seconds.
            tbScheduleTime.Text = oScheduleItem.time.TimeOfDay.ToString


            ' Scene and fade override are enabled only for action 1, "Trigger Scene #", and
            ' disabled for every other action.
            cboScheduleScene.Enabled = (oScheduleItem.action = 1)
            tbScheduleFadeOverride.Enabled = (oScheduleItem.action = 1)

            'set the flags
            For tmpIndex = 0 To 3

                ' Each pass pairs one checked list box with its flag word and colours the box
                ' through setScheduleControlColour.
                Select Case tmpIndex
                    Case 0
                        clb = clbScheduleWeekdays
                        flags = oScheduleItem.flagWeekdays
                        setScheduleControlColour(clbScheduleWeekdays, flags)

                    Case 1
                        clb = clbScheduleDaysOfMonth
                        flags = oScheduleItem.flagDaysOfMonth
                        setScheduleControlColour(clbScheduleDaysOfMonth, flags)

                    Case 2
                        clb = clbScheduleHours
                        flags = oScheduleItem.flagHours
                        setScheduleControlColour(clbScheduleHours, flags)

                    Case 3
                        clb = clbScheduleMinutes
                        flags = oScheduleItem.flagMinutes
                        setScheduleControlColour(clbScheduleMinutes, flags)

                End Select

                ' Bit n of the flag word drives item n of the list. With flags = 5 (binary 101),
                ' items 0 and 2 are checked and item 1 is not, and bits above the item count are
                ' not shown.
                Dim value As ULong = 1
                For chk = 0 To clb.Items.Count - 1
                    ' The masked ULong converts to Boolean, so any nonzero result means checked.
                    clb.SetItemChecked(chk, value And flags)
                    value <<= 1
                Next chk

            Next tmpIndex

            'populate the scene drop down
            cboScheduleScene.Items.Clear()
            cboScheduleScene.Items.Add("<SELECT>")
            For Each oScene In m_data.scenes
                cboScheduleScene.Items.Add(oScene.id.ToString() & ": " & oScene.name)
            Next
            ' The list is rebuilt before the selection, so sceneID maps onto "<SELECT>" plus the
            ' scenes, the same mapping as the trigger scene lists.
            cboScheduleScene.SelectedIndex = oScheduleItem.sceneID

        Catch ex As Exception
            ' An error stops the refresh partway, leaving the later controls with their previous
            ' values.
            Exit Try

        Finally
            bLock = False


        End Try


    End Sub

    ''' <summary>
    ''' A flag word of 0, meaning nothing in that category is selected, turns the box red with white
    ''' text; any set bit restores the normal system colours.
    ''' </summary>
    Private Sub setScheduleControlColour(ByVal ctrl As Control, ByVal flags As ULong)

        If flags = 0 Then
            ctrl.BackColor = Color.Red
            ctrl.ForeColor = Color.White
        Else
            ctrl.ForeColor = SystemColors.ControlText
            ctrl.BackColor = SystemColors.Window
        End If

    End Sub

    ''' <summary>
    ''' Applies the change from whichever control raised the event to the schedule selected in
    ''' lbScheduler, then redraws all editors from that schedule.
    ''' </summary>
    Private Sub Scheduler_GUI_EH(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
    Handles _
    rbScheduleDisable.CheckedChanged, _
    rbScheduleBasic.CheckedChanged, _
    rbScheduleAdvanced.CheckedChanged, _
    tbScheduleName.LostFocus, _
    cboScheduleAction.SelectedIndexChanged, _
    cboScheduleScene.SelectedIndexChanged, _
    tbScheduleFadeOverride.LostFocus, _
    tbScheduleTime.LostFocus, _
    lblScheduleWeekdaysAll.Click, _
    lblScheduleDaysOfMonthAll.Click, _
    lblScheduleHoursAll.Click, _
    lblScheduleMinutesAll.Click, _
    lblScheduleWeekdaysNone.Click, _
    lblScheduleDaysOfMonthNone.Click, _
    lblScheduleHoursNone.Click, _
    lblScheduleMinutesNone.Click, _
    lblScheduleWeekdaysInvert.Click, _
    lblScheduleDaysOfMonthInvert.Click, _
    lblScheduleHoursInvert.Click, _
    lblScheduleMinutesInvert.Click, _
    lbScheduler.SelectedIndexChanged


        Try

            If bLock Then Exit Sub
            Dim bUpdate As Boolean = True

            Dim idx As Integer = lbScheduler.SelectedIndex
            Dim oScheduleItem As IS1200_data.schedule = m_data.scheduleItem(idx)

            ' Select Case True runs the first Case whose expression is True, so the branch is
            ' chosen by which control raised the event.
            Select Case True

                ' CheckedChanged fires both on the radio button being cleared and on the one being
                ' set. Only the one being set changes the type; the cleared one skips the redraw
                ' so it is not done twice.
                Case sender.Equals(rbScheduleDisable)
                    If rbScheduleDisable.Checked Then
                        oScheduleItem.type = 0
                    Else
                        bUpdate = False
                    End If


                Case sender.Equals(rbScheduleBasic)
                    If rbScheduleBasic.Checked Then
                        oScheduleItem.type = 1
                    Else
                        bUpdate = False
                    End If

                Case sender.Equals(rbScheduleAdvanced)
                    If rbScheduleAdvanced.Checked Then
                        oScheduleItem.type = 2
                    Else
                        bUpdate = False
                    End If

                Case sender.Equals(tbScheduleName)
                    oScheduleItem.name = tbScheduleName.Text

                Case sender.Equals(cboScheduleAction)
                    oScheduleItem.action = cboScheduleAction.SelectedIndex

                Case sender.Equals(cboScheduleScene)
                    oScheduleItem.sceneID = cboScheduleScene.SelectedIndex

                Case sender.Equals(tbScheduleFadeOverride)
                    oScheduleItem.SetFORTime(tbScheduleFadeOverride.Text)

                Case sender.Equals(tbScheduleTime)
                    oScheduleItem.SetTime(tbScheduleTime.Text)

                Case sender.Equals(lblScheduleWeekdaysAll)
                    ' MaxValue sets all 64 bits, including any beyond the list's item count.
                    oScheduleItem.flagWeekdays = ULong.MaxValue

                Case sender.Equals(lblScheduleDaysOfMonthAll)
                    oScheduleItem.flagDaysOfMonth = ULong.MaxValue

                Case sender.Equals(lblScheduleHoursAll)
                    oScheduleItem.flagHours = ULong.MaxValue

                Case sender.Equals(lblScheduleMinutesAll)
                    oScheduleItem.flagMinutes = ULong.MaxValue

                Case sender.Equals(lblScheduleWeekdaysNone)
                    oScheduleItem.flagWeekdays = 0

                Case sender.Equals(lblScheduleDaysOfMonthNone)
                    oScheduleItem.flagDaysOfMonth = 0

                Case sender.Equals(lblScheduleHoursNone)
                    oScheduleItem.flagHours = 0

                Case sender.Equals(lblScheduleMinutesNone)
                    oScheduleItem.flagMinutes = 0

                Case sender.Equals(lblScheduleWeekdaysInvert)
                    ' Xor with MaxValue flips every bit; for example, flagHours of 0 becomes
                    ' MaxValue, and 3 becomes every bit except the lowest two.
                    oScheduleItem.flagWeekdays = oScheduleItem.flagWeekdays Xor ULong.MaxValue

                Case sender.Equals(lblScheduleDaysOfMonthInvert)
                    oScheduleItem.flagDaysOfMonth = oScheduleItem.flagDaysOfMonth Xor ULong.MaxValue

                Case sender.Equals(lblScheduleHoursInvert)
                    oScheduleItem.flagHours = oScheduleItem.flagHours Xor ULong.MaxValue

                Case sender.Equals(lblScheduleMinutesInvert)
                    oScheduleItem.flagMinutes = oScheduleItem.flagMinutes Xor ULong.MaxValue

            End Select

            'Show the changed schedule item
            If bUpdate Then
                ' For lbScheduler.SelectedIndexChanged no field case matched, so this just shows
                ' the newly selected schedule.
                ScheduleUpdateGUI(oScheduleItem)
            End If


        Catch ex As Exception
            ' Any failure hides both panels rather than leaving the editors showing an item that
            ' could not be read.
            pnlScheduleBasic.Visible = False
            pnlScheduleAdvanced.Visible = False


        Finally

        End Try

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the list box changes the item's state, so the flag word is built from
    ''' NewValue rather than read back from the box.
    ''' </summary>
    Private Sub Schedule_CLB_ItemCheck( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
    ) Handles clbScheduleWeekdays.ItemCheck, _
              clbScheduleDaysOfMonth.ItemCheck, _
              clbScheduleHours.ItemCheck, _
              clbScheduleMinutes.ItemCheck


        If bLock Then Exit Sub

        ' The handler receives EventArgs, and this assignment narrows it to ItemCheckEventArgs to
        ' reach Index, NewValue and CurrentValue.
        Dim ICEA As ItemCheckEventArgs = e

        Try

            Dim oScheduleItem As IS1200_data.schedule = m_data.scheduleItem(lbScheduler.SelectedIndex)

            ' get the flag for the clb
            Dim flags As ULong = 0
            Select Case True
                Case sender.Equals(clbScheduleWeekdays)
                    flags = oScheduleItem.flagWeekdays
                Case sender.Equals(clbScheduleDaysOfMonth)
                    flags = oScheduleItem.flagDaysOfMonth
                Case sender.Equals(clbScheduleHours)
                    flags = oScheduleItem.flagHours
                Case sender.Equals(clbScheduleMinutes)
                    flags = oScheduleItem.flagMinutes
            End Select

            'update the local flag
            Dim itemFlag As ULong = 1
            ' itemFlag has only the bit for the toggled item set; for example, Index 3 gives 8.
            itemFlag <<= ICEA.Index
            If (ICEA.NewValue = CheckState.Checked) Then
                flags = (flags Or itemFlag)
            Else
                ' Clearing uses a mask with every bit set except that one. With flags = 15 and
                ' Index 3, the mask ends in binary 0111, so flags becomes 7.
                itemFlag = itemFlag Xor ULong.MaxValue
                flags = flags And itemFlag
            End If

            'set the correct control
            Select Case True
                Case sender.Equals(clbScheduleWeekdays)
                    oScheduleItem.flagWeekdays = flags
                Case sender.Equals(clbScheduleDaysOfMonth)
                    oScheduleItem.flagDaysOfMonth = flags
                Case sender.Equals(clbScheduleHours)
                    oScheduleItem.flagHours = flags
                Case sender.Equals(clbScheduleMinutes)
                    oScheduleItem.flagMinutes = flags
            End Select

            'update the GUI, shows change to flags, including tracking name state
            ScheduleUpdateGUI(oScheduleItem)

        Catch ex As Exception

            'NOTE: Unhandled change to the check box, keep the current value
            ICEA.NewValue = ICEA.CurrentValue

        End Try

    End Sub

    ''' <summary>
    ''' Clears the highlighted row when the list loses focus; check states and flags are not
    ''' changed.
    ''' </summary>
    Private Sub Schedule_CLB_LostFocus(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) _
            Handles _
                clbScheduleWeekdays.LostFocus, _
                clbScheduleDaysOfMonth.LostFocus, _
                clbScheduleHours.LostFocus, _
                clbScheduleMinutes.LostFocus

        ' reset the selected item to none.  
        CType(sender, CheckedListBox).SelectedIndex = -1

    End Sub

#End Region

#Region "Test Tab"

#Region "General"

    Private Sub btnCopyLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyLog.Click
        LogCopy()

    End Sub

    Private Sub btnClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearLog.Click
        LogClear()

    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        frmTest.Show()

    End Sub

    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs)
        Try


        Catch ex As Exception
            HandleError(ex)

        End Try
    End Sub


#End Region

#Region "Time, Date, Clock"

    ''' <summary>
    ''' Sends the PC time and a calibration value to the device clock, keeping the calibration
    ''' within -31 to 31.
    ''' </summary>
    Private Sub btnSetTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetTime.Click
        Dim oTime As Date
        Dim running As Boolean

        Try

            ' 255 is outside -31 to 31, so text that is not a number falls through to the range
            ' check and becomes 0, or the calibration the device holds when it can be read.
            Dim cal As Integer = 255

            Try
                ' A failed conversion is ignored, so cal keeps 255.
                cal = CInt(txtClockCal.Text)
            Catch ex As Exception

            End Try

            If (cal < -31 Or cal > 31) Then
                cal = 0
                m_IS1200.getClock_M41T81S(oTime, cal, running)
            End If

            ' Writes the value actually used back to the box.
            txtClockCal.Text = cal.ToString


            Dim dtStart As Date = Now()
            Dim dtNow As Date = dtStart

            ' Busy-waits, blocking the UI for up to one second, until the second ticks over. The
            ' time sent then has a fractional part near zero, so the device starts close to in
            ' step with the PC.
            Do Until dtNow.Second <> dtStart.Second
                dtNow = Now()
            Loop


            ' The stop-clock checkbox state is passed through to the device write as its third
            ' argument.
            m_IS1200.setclock_M41T81S(dtNow, cal, cbStopClock.Checked)

            ' Shows the exact time that was sent.
            txtSystemClock.Text = dtNow.ToString

        Catch ex As Exception
            HandleError(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Shows the device clock and calibration only when the read reports success, while the PC time
    ''' is shown every time for comparison.
    ''' </summary>
    Private Sub btnGetTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetTime.Click
        Try
            Dim oTime As Date
            Dim cal As Integer = 255

            If (m_IS1200.getClock_M41T81S(oTime, cal, cbStopClock.Checked)) Then
                txtDeviceClock.Text = oTime.ToString
                txtClockCal.Text = cal.ToString
            End If

            txtSystemClock.Text = Now.ToString

        Catch ex As Exception
            HandleError(ex)

        End Try

    End Sub
#End Region

#Region "Factory Controls"

    ''' <summary>
    ''' Dim arr(3) gives four elements, 0 to 3, one per ADC input read from the device.
    ''' </summary>
    Private Sub btnFactoryReadADCinputs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFactoryReadADCinputs.Click
        Dim arr(3) As Integer

        Dim sb As String
        Dim i As Integer

        sb = ""

        Try
            If m_IS1200.getADC(arr) Then
                For i = 0 To 3
                    ' Each line shows the raw reading in decimal, as four hex digits, and with 400
                    ' subtracted; a reading of 1000 gives "I/P 0: 1000 (0x03E8){600}".
                    sb = sb & "I/P " & i.ToString & ": " & arr(i).ToString & " (0x" & Hex(arr(i)).PadLeft(4, "0"c) & "){" & CStr(arr(i) - 400) & "}" & vbCrLf
                Next
            Else
                sb = "Error"
            End If

        Catch ex As Exception
            ' Errors go to the result box rather than to HandleError, so the message appears where
            ' the readings would.
            sb = ex.Message

        End Try

        txtFactoryADCvalues.Text = sb
    End Sub


#End Region

#End Region

#Region "SG3 Custom Controller: Context Menu"

    ''' <summary>
    ''' SourceGrid controller that turns cell mouse events into events carrying the cell's grid row
    ''' and the mouse position.
    ''' </summary>
    Private Class SG3_Controller_Menu
        Inherits SourceGrid3.Cells.Controllers.ControllerBase

        ' Use the right mouse button to display a context menu

        Public Event MouseDown(ByVal row As Integer, ByVal x As Integer, ByVal y As Integer)
        Public Event ShowContextMenu(ByVal row As Integer, ByVal x As Integer, ByVal y As Integer)

        ''' <summary>
        ''' Base handling runs first, then MouseDown is raised for every mouse button.
        ''' </summary>
        Public Overrides Sub OnMouseDown(ByVal sender As SourceGrid3.CellContext, ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseDown(sender, e)

            RaiseEvent MouseDown(sender.Position.Row, e.X, e.Y)

        End Sub

        ''' <summary>
        ''' ShowContextMenu is raised only when the right button is released, after the base
        ''' handling.
        ''' </summary>
        Public Overrides Sub OnMouseUp(ByVal sender As SourceGrid3.CellContext, ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseUp(sender, e)

            If (e.Button = Windows.Forms.MouseButtons.Right) Then
                RaiseEvent ShowContextMenu(sender.Position.Row, e.X, e.Y)
            End If

        End Sub

    End Class

#End Region

#Region "Code Generated By GUI Creator"
#End Region
End Class
