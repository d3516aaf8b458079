' Drives the scene table of the form. Scene id n sits on grid row SceneStartRow + n - 1, columns 1
' to 5 hold its name, fade, follow, link and loop, and DMX slot k sits in column SlotStartCol + k;
' typeRow and nameRow above hold each slot's type and channel name. Mouse and key handlers move
' focus, insert or delete scenes and step slot values, while EditValidated parses typed text into
' m_data. The Scene_Refresh methods then redraw cells from m_data, creating missing cells on
' demand. PreviewRow and Scene_RefreshSlot keep the DMX preview of m_IS1200 in step with the scene
' at row m_row, and captureValues fills a scene from live DMX input.
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Math
Imports iSplay.IS1200_hardware
Imports iSplay.IS1200_data
Imports SourceGrid3

Partial Public Class frmIS1200
    Inherits System.Windows.Forms.Form

#Region "Grid Handlers"

    ''' <summary>
    ''' In DMX preview mode a left click only re-sends the selected row for preview. Otherwise a
    ''' left click in column 1 asks the hardware to go to that scene, so a click on row
    ''' SceneStartRow + 2 sends GOSCENE 3. A right click on the type row opens the slot type list.
    ''' Any exception is discarded, so a click never reports an error.
    ''' </summary>
    Private Sub EH_SceneGrid_MouseDown(ByVal sender As SourceGrid3.GridVirtual, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try

            ' The DMX mode buttons are re-evaluated for the active row on every click.
            EnableDMXButtons()
            Dim Row, Col As Integer
            Row = SceneGrid.Selection.ActivePosition.Row
            Col = SceneGrid.Selection.ActivePosition.Column

            If e.Button = Windows.Forms.MouseButtons.Left Then
                If m_IS1200.mode = modeType.MODE_PREVIEW_DMX Then
                    PreviewRow(False)

                ElseIf Col = 1 Then
                    ' Header rows above SceneStartRow give an id of zero or less, so they never
                    ' trigger a scene change.
                    Dim sceneID As Integer = Row - SceneStartRow + 1
                    If sceneID > 0 Then
                        m_IS1200.PerformAction(actionType.GOSCENE, sceneID)
                    End If
                End If



            End If

            If e.Button = Windows.Forms.MouseButtons.Right AndAlso Row = typeRow Then
                ' The list is placed so that its right edge lands at the click position e.X.
                ShowChannelTypeSelector(e.X)
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub EH_SceneGrid_MouseUp(ByVal sender As SourceGrid3.GridVirtual, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Works out which entry to preselect from the types of the selected type-row cells. The list
    ''' index is the integer type value plus one, and cells that disagree give -1, hence index 0. If
    ''' no type-row cell is selected, slotType stays 0 and index 1 is chosen. The list then opens
    ''' just below the type row with focus, and it is hidden again when it loses focus or Enter is
    ''' pressed.
    ''' </summary>
    Private Sub ShowChannelTypeSelector(ByVal xpos As Integer)
        Dim cc As SourceGrid3.CellCollection = SceneGrid.Selection.GetCells
        Dim ic As Cells.ICell
        Dim first As Boolean = True
        Dim slotType As Integer
        For Each ic In cc
            Dim Row As Integer = ic.Row
            Dim col As Integer = ic.Column

            If Row = typeRow Then
                ' C is the slot number of the cell, its column minus SlotStartCol, and m_data(C)
                ' holds that slot's type.
                Dim C As Integer = col - SlotStartCol
                If first Then
                    first = False
                    slotType = CInt(m_data(C))
                Else

                    If Not slotType = CInt(m_data(C)) Then slotType = -1 'mixed selection
                End If
            End If
        Next
        lbChannelType.SelectedIndex = slotType + 1
        lbChannelType.Visible = True
        lbChannelType.Left = xpos - lbChannelType.Width
        lbChannelType.Top = SceneGrid.Rows.Item(typeRow).Top + SceneGrid.Rows.Item(typeRow).Height
        lbChannelType.BringToFront()
        lbChannelType.Focus()
    End Sub
    ''' <summary>
    ''' Applies the chosen entry to every selected cell in the type row. Index 0, the mixed entry,
    ''' matches no case, so the types stay as they are but the cells are still redrawn.
    ''' </summary>
    Private Sub lbChannelType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbChannelType.SelectedIndexChanged
        Dim cc As SourceGrid3.CellCollection = SceneGrid.Selection.GetCells
        Dim ic As Cells.ICell
        For Each ic In cc
            Dim Row As Integer = ic.Row
            Dim col As Integer = ic.Column

            If Row = typeRow Then
                Dim C As Integer = col - SlotStartCol

                Select Case lbChannelType.SelectedIndex
                    Case 1
                        m_data(C) = DMXSlotType.SLOT_8BIT
                    Case 2
                        m_data(C) = DMXSlotType.SLOT_CTRL
                    Case 3
                        m_data(C) = DMXSlotType.SLOT_16BIT_CORSEFINE
                    Case 4
                        m_data(C) = DMXSlotType.SLOT_16BIT_FINECORSE
                End Select
                ' A slot's label depends on the type of the slot before it, so the following slots
                ' are redrawn too. If slot 2 becomes coarse-fine, slot 3 switches to showing (/F).
                ' DisplaySlotType ignores ids past the last slot, so calls beyond the right edge
                ' do nothing.
                DisplaySlotType(C)
                DisplaySlotType(C + 1)
                DisplaySlotType(C + 2)
            End If
        Next
    End Sub
    Private Sub lbChannelType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbChannelType.Leave
        lbChannelType.Visible = False
    End Sub
    Private Sub lbChannelType_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lbChannelType.KeyPress
        If e.KeyChar = vbCr Then
            lbChannelType.Hide()
        End If
    End Sub

    ''' <summary>
    ''' With Ctrl held, the key acts on every selected cell; without Ctrl only the active cell
    ''' matters and the key mostly moves focus. PreviewRow(False) runs last in both cases, so a
    ''' changed active row reaches the preview. Errors go to HandleError instead of being discarded.
    ''' </summary>
    Private Sub EH_SceneGrid_KeyUp(ByVal sender As SourceGrid3.GridVirtual, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            m_ctrl = e.Control
            EnableDMXButtons()

            If e.Control Then
                Dim cc As SourceGrid3.CellCollection = SceneGrid.Selection.GetCells
                Dim ic As Cells.ICell
                For Each ic In cc

                    Dim Row As Integer = ic.Row
                    Dim col As Integer = ic.Column
                    If Row >= SceneStartRow Then
                        Dim sceneID As Integer = Row - SceneStartRow + 1
                        Select Case e.KeyCode
                            Case Keys.Insert
                                ' Scene insert and delete need exactly one selected cell, and it
                                ' must be in the name column, so a multi-cell selection never
                                ' inserts or deletes scenes.
                                If cc.Count = 1 And col = 1 Then
                                    m_data.sceneInsert(sceneID)
                                    e.Handled = True
                                End If
                            Case Keys.Delete
                                If cc.Count = 1 And col = 1 Then
                                    m_data.sceneDelete(sceneID)
                                    e.Handled = True
                                End If
                            Case Else
                                ' Every other Ctrl key steps each selected slot cell of a scene
                                ' row. Page Up lowers the value by 10 and Page Down raises it by
                                ' 10, while Home sets 0 and End sets 255. Selected cells in the
                                ' info columns are left alone.
                                If col >= SlotStartCol Then
                                    Dim s As IS1200_data.scene = m_data.scenes()(sceneID)
                                    Dim slotID As Integer = col - SlotStartCol
                                    Select Case e.KeyCode
                                        Case Keys.Add
                                            s.IncSlot(slotID, 1)
                                            e.Handled = True
                                        Case Keys.Subtract
                                            s.DecSlot(slotID, 1)
                                            e.Handled = True
                                        Case Keys.PageUp
                                            s.DecSlot(slotID, 10)
                                            e.Handled = True
                                        Case Keys.PageDown
                                            s.IncSlot(slotID, 10)
                                            e.Handled = True
                                        Case Keys.Home
                                            s.SetSlot(slotID, CByte(0))
                                            e.Handled = True
                                        Case Keys.End
                                            s.SetSlot(slotID, CByte(255))
                                            e.Handled = True
                                    End Select
                                End If
                        End Select
                    End If
                Next
            Else
                Dim Row As Integer = SceneGrid.Selection.ActivePosition.Row
                Dim Col As Integer = SceneGrid.Selection.ActivePosition.Column
                Select Case e.KeyCode

                    Case Keys.Delete
                        ' Plain Delete empties every cell in the grid's current selection.
                        SceneGrid.Selection.ClearValues()
                        e.Handled = True
                    Case Keys.Return

                        ' Enter on the type row opens the type list at the left edge of the first
                        ' slot column; on the name row it does nothing.
                        If Row = typeRow Then
                            ShowChannelTypeSelector(SceneGrid.Columns.Item(SlotStartCol).Left)

                        ElseIf Row = nameRow Then
                        Else
                            ' On a scene row Enter moves down one row. On the last scene a new
                            ' scene is appended first, so the row below exists.
                            Dim sceneID As Integer = Row - SceneStartRow + 1
                            If sceneID = m_data.sceneCount Then
                                m_data.sceneInsert()
                            End If
                            ' Focus passes through the first slot cell of the next row and ends on
                            ' its name cell. If this throws, the exception is discarded and focus
                            ' stays where it was.
                            Try
                                SceneGrid.Item(Row + 1, SlotStartCol).Focus()
                                SceneGrid.Item(Row + 1, 1).Focus()
                            Catch ex As Exception

                            End Try
                        End If

                    Case Keys.Home
                        ' Home first moves to the first slot column. On a scene row, starting from
                        ' any of columns 2 to SlotStartCol, it goes on to the name column. So Home
                        ' from slot 7 goes to the first slot, a second Home goes to the name, and
                        ' Home from the name goes back to the first slot.
                        SceneGrid.Item(Row, SlotStartCol).Focus()

                        If Row >= SceneStartRow And Col <> 1 And Col <= SlotStartCol Then
                            SceneGrid.Item(Row, 1).Focus()
                        End If
                        e.Handled = True

                    Case Keys.End
                        ' End toggles between column 5 and the last column. From column 5 it jumps
                        ' to the last slot, and from the last column it goes back to column 5 on
                        ' scene rows. From another slot it goes to the last column, and from any
                        ' other non-slot column it goes to column 5.
                        If Col = 5 Then
                            SceneGrid.Item(Row, SceneGrid.ColumnsCount - 1).Focus()

                        ElseIf Col = SceneGrid.ColumnsCount - 1 Then
                            If Row >= SceneStartRow Then
                                SceneGrid.Item(Row, SlotStartCol).Focus()
                                SceneGrid.Item(Row, 5).Focus()
                            End If
                        ElseIf Col >= SlotStartCol Then
                            SceneGrid.Item(Row, SceneGrid.ColumnsCount - 1).Focus()
                        Else
                            SceneGrid.Item(Row, 5).Focus()

                        End If
                        e.Handled = True
                End Select
            End If

            PreviewRow(False)

        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Records whether Ctrl is down as soon as a key is pressed; KeyUp records it again on release.
    ''' </summary>
    Private Sub EH_SceneGrid_KeyDown(ByVal sender As SourceGrid3.GridVirtual, ByVal e As System.Windows.Forms.KeyEventArgs)
        m_ctrl = e.Control
    End Sub

    Private Sub EH_SceneGrid_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub
    Private Sub EH_SceneGrid_Validated(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Every edit is accepted here; the setters called in EditValidated decide what the typed text
    ''' becomes.
    ''' </summary>
    Private Sub EH_SceneGrid_EditValidating(ByVal sender As Object, ByVal e As SourceGrid3.ValidatingCellEventArgs)
        e.Cancel = False
    End Sub
    ''' <summary>
    ''' Takes the cell's text after an edit and stores it in m_data according to where the cell
    ''' sits. The name row sets a channel name, the type row parses a slot type, and scene rows set
    ''' a slot value or one of the scene fields. Errors from the setters go to HandleError.
    ''' </summary>
    Private Sub EH_SceneGrid_EditValidated(ByVal sender As Object, ByVal e As SourceGrid3.CellContextEventArgs)

        Try

            Dim Row As Integer = e.CellContext.Position.Row
            Dim Col As Integer = e.CellContext.Position.Column
            Dim val As String = e.CellContext.Cell.ToString

            Select Case Row
                Case nameRow
                    If Col >= SlotStartCol Then
                        Dim C As Integer = Col - SlotStartCol
                        m_data.dmxName(C) = val
                        SceneGrid.Item(Row, Col).Value = m_data.dmxName(C)
                    End If

                Case typeRow
                    If Col >= SlotStartCol Then
                        Dim C As Integer = Col - SlotStartCol
                        Dim output_format_changed As Boolean = False
                        ' Parsing is by prefix after trimming and upper-casing, and the order of
                        ' cases matters. CT or CON means control and must be tested before a bare
                        ' C, so 'ctrl' gives control while 'crse' or 'coarse' gives coarse-fine.
                        ' An empty cell resets the slot to 8-bit. Text that matches no case, such
                        ' as 'x', leaves the type unchanged, and the redraw below puts the stored
                        ' label back.
                        val = val.Trim.ToUpper
                        Select Case True
                            Case val.Length = 0
                                m_data(C) = DMXSlotType.SLOT_8BIT
                            Case val.StartsWith("8")
                                m_data(C) = DMXSlotType.SLOT_8BIT
                            Case val.StartsWith("CT") Or val.StartsWith("CON")
                                m_data(C) = DMXSlotType.SLOT_CTRL
                            Case val.StartsWith("C")
                                m_data(C) = DMXSlotType.SLOT_16BIT_CORSEFINE
                            Case val.StartsWith("F")
                                m_data(C) = DMXSlotType.SLOT_16BIT_FINECORSE
                        End Select
                        DisplaySlotType(C)
                        DisplaySlotType(C + 1)
                        DisplaySlotType(C + 2)
                    End If
                Case Is >= SceneStartRow
                    ' Rows from SceneStartRow on map to 1-based scene ids. Column 1 is the name, 2
                    ' fade, 3 follow, 4 link and 5 loop, the same layout Scene_RefreshInfo draws.
                    Dim sceneID As Integer = Row - SceneStartRow + 1
                    Dim s As IS1200_data.scene = m_data.scenes()(sceneID)

                    If Col >= SlotStartCol Then
                        Dim slotID As Integer = Col - SlotStartCol

                        ' With percent display on, a bare number is marked as a percentage, so
                        ' typing 50 passes '50%' to SetSlot, matching how these cells are shown.
                        If cbScenePercent.Checked Then
                            If Not val.EndsWith("%") Then val = val + "%"
                        End If
                        s.SetSlot(slotID, val)
                    Else
                        Select Case Col
                            Case 1
                                s.name = val
                                ' As for channel names, the cell shows the name as stored.
                                SceneGrid.Item(Row, Col).Value = s.name
                            Case 2
                                s.SetFadeTime(val)
                            Case 3
                                s.SetFollowTime(val)
                            Case 4
                                s.SetLink(val, m_data.sceneCount)
                            Case 5
                                s.SetLoop(val)
                        End Select
                    End If
            End Select
        Catch ex As Exception
            HandleError(ex)
        End Try

    End Sub
    ''' <summary>
    ''' While a cell is being edited, unshifted arrow keys, Home and End move focus and mark the key
    ''' handled; Shift combinations are left to the editor. Matching on KeyData means Ctrl or Alt
    ''' combinations match no case. Down on the last scene appends a new scene first, and Right past
    ''' the last column wraps to column 1. Any exception from a move is discarded.
    ''' </summary>
    Private Sub EH_SceneGrid_EditKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Try
            Dim Row As Integer = SceneGrid.Selection.ActivePosition.Row
            Dim Col As Integer = SceneGrid.Selection.ActivePosition.Column
            Dim sceneID As Integer = Row - SceneStartRow + 1
            If e.Shift Then
            Else
                Select Case e.KeyData
                    Case Keys.Up
                        SceneGrid.Item(Row - 1, Col).Focus()
                        e.Handled = True
                    Case Keys.Down
                        If sceneID = m_data.sceneCount Then
                            m_data.sceneInsert()
                        End If
                        SceneGrid.Item(Row + 1, Col).Focus()
                        e.Handled = True
                    Case Keys.Left
                        SceneGrid.Item(Row, Col - 1).Focus()
                        e.Handled = True


                    Case Keys.Right
                        Col = Col + 1
                        If Col >= SceneGrid.Columns.Count Then Col = 1
                        SceneGrid.Item(Row, Col).Focus()
                        e.Handled = True

                    Case Keys.Home
                        SceneGrid.Item(Row, 1).Focus()
                        e.Handled = True

                    Case Keys.End
                        SceneGrid.Item(Row, SceneGrid.Columns.Count - 1).Focus()
                        e.Handled = True
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The three DMX buttons are enabled only when the reset mode button is enabled and the active
    ''' row is a scene row. They therefore follow EnableModeButtons but stay off on header rows.
    ''' </summary>
    Private Sub EnableDMXButtons()
        Dim enable As Boolean = True
        Dim Row As Integer = SceneGrid.Selection.ActivePosition.Row
        If Not ToolStripBtnModeReset.Enabled Then enable = False
        If Row < SceneStartRow Then enable = False
        ToolStripBtnModeDMXpreview.Enabled = enable
        ToolStripBtnModeDMXcapture.Enabled = enable
        ToolStripBtnModeDMXcaptureInsert.Enabled = enable
    End Sub
    ''' <summary>
    ''' Disabling also unchecks every mode button, so no mode appears selected while the buttons are
    ''' unusable. Enabling leaves the check states as they are.
    ''' </summary>
    Private Sub EnableModeButtons(ByVal enable As Boolean)
        ToolStripBtnModeReset.Enabled = enable
        ToolStripBtnModeOffline.Enabled = enable
        ToolStripBtnModeOnline.Enabled = enable
        ToolStripBtnModeBackup.Enabled = enable
        ToolStripBtnModeDMXpreview.Enabled = enable
        ToolStripBtnModeDMXcapture.Enabled = enable
        ToolStripBtnModeDMXcaptureInsert.Enabled = enable

        If Not enable Then
            ToolStripBtnModeReset.Checked = False
            ToolStripBtnModeOffline.Checked = False
            ToolStripBtnModeOnline.Checked = False
            ToolStripBtnModeBackup.Checked = False
            ToolStripBtnModeDMXpreview.Checked = False
            ToolStripBtnModeDMXcapture.Checked = False
            ToolStripBtnModeDMXcaptureInsert.Checked = False
        End If
    End Sub
#End Region

    Private Sub EnableGoButtons(ByVal enable As Boolean)
        ToolStripBtnGOnext.Enabled = enable
        ToolStripBtnGOback.Enabled = enable
        ToolStripBtnPause.Enabled = enable
        ToolStripBtnResume.Enabled = enable
        ToolStripBtnTogglePauseResume.Enabled = enable
        ToolStripBtnGOTO.Enabled = enable
        ToolStripTxtGotoSceneNumber.Enabled = enable
    End Sub
    ''' <summary>
    ''' Sends GOSCENE for the number in the goto box when it is numeric and between 1 and
    ''' sceneCount. Anything else, including a conversion error, clears the box. CLng rounds, so
    ''' '3.7' goes to scene 4, while '0' is cleared. In every case the text is reselected and
    ''' focused, so the next number can be typed straight over it.
    ''' </summary>
    Private Sub sendGOTO()
        Try
            Dim text As String = ToolStripTxtGotoSceneNumber.Text
            If IsNumeric(text) Then

                Dim id As Long = CLng(text)
                If id > 0 And id <= m_data.sceneCount Then
                    m_IS1200.PerformAction(actionType.GOSCENE, id)
                Else
                    ToolStripTxtGotoSceneNumber.Text = ""
                End If
            Else
                ToolStripTxtGotoSceneNumber.Text = ""
            End If

        Catch ex As Exception
            ToolStripTxtGotoSceneNumber.Text = ""
        Finally
            ToolStripTxtGotoSceneNumber.SelectAll()
            ToolStripTxtGotoSceneNumber.Focus()

        End Try
    End Sub


#Region "Menu"

    ''' <summary>
    ''' Acts on the scene at m_row, not on the active cell. Nothing happens when m_row is a header
    ''' row.
    ''' </summary>
    Private Sub MenuInsert(ByVal num As Integer, ByVal below As Boolean)

        If m_row >= SceneStartRow Then
            Dim sceneID As Integer = m_row - SceneStartRow + 1

            ' "below" inserts after the current scene, or appends as Enter does after the last
            ' scene; otherwise num scenes are inserted at the current scene's position.
            If below Then
                ' The append test is repeated on each pass against the current sceneCount, so the
                ' append path is taken only while the current scene is the last one.
                For i As Integer = 1 To num
                    If sceneID = m_data.sceneCount Then m_data.sceneInsert() Else m_data.sceneInsert(sceneID + 1)
                Next
            Else
                For i As Integer = 1 To num
                    m_data.sceneInsert(sceneID)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gives every empty slot of the scene at m_row the value 0, skipping control slots, and
    ''' redraws only the slots it changed. Through Scene_RefreshSlot this also refreshes the preview
    ''' for that row.
    ''' </summary>
    Public Sub AutoFillZeros()

        If m_row >= SceneStartRow Then
            Dim sceneID As Integer = m_row - SceneStartRow + 1

            Dim s As IS1200_data.scene = m_data.scenes()(sceneID)

            For iSlot As Integer = 0 To m_data.dmxslots - 1
                If m_data(iSlot) <> DMXSlotType.SLOT_CTRL Then
                    If Not s.slot(iSlot).HasValue Then
                        s.slot(iSlot) = CByte(0)
                        Scene_RefreshSlot(s, iSlot)
                    End If

                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Does the reverse of AutoFillZeros: slots holding 0 in the scene at m_row become empty,
    ''' control slots excepted.
    ''' </summary>
    Public Sub AutoRemoveZeros()

        If m_row >= SceneStartRow Then
            Dim sceneID As Integer = m_row - SceneStartRow + 1

            Dim s As IS1200_data.scene = m_data.scenes()(sceneID)
            For iSlot As Integer = 0 To m_data.dmxslots - 1
                If m_data(iSlot) <> DMXSlotType.SLOT_CTRL Then
                    ' For an empty slot the comparison with 0 yields Nothing, which If treats as
                    ' false, so empty slots are skipped.
                    If s.slot(iSlot) = 0 Then
                        s.slot(iSlot) = Nothing
                        Scene_RefreshSlot(s, iSlot)
                    End If

                End If
            Next
        End If

    End Sub
#End Region

#Region "Scene Functions"

    ''' <summary>
    ''' Writes the type label and view for one slot's type-row cell. A slot right after a
    ''' coarse-fine slot shows (/F), and one right after a fine-coarse slot shows (/C), whatever its
    ''' own stored type. Every other slot shows its own type, with an empty label for 8-bit. For
    ''' example, slot 4 after a fine-coarse slot 3 shows (/C). Ids at or beyond dmxslots are
    ''' ignored, which lets callers pass C + 1 and C + 2 freely.
    ''' </summary>
    Private Sub DisplaySlotType(ByVal slotID As Integer)

        If slotID >= m_data.dmxslots Then Exit Sub
        Dim C As Integer = slotID + SlotStartCol
        Dim print As Boolean = False
        ' Slot 0 has no predecessor, so it always shows its own type.
        If slotID = 0 Then
            print = True
        Else
            Select Case m_data(slotID - 1)
                Case DMXSlotType.SLOT_16BIT_CORSEFINE
                    SceneGrid.Item(typeRow, C).Value = ("(/F)")
                    SceneGrid.Item(typeRow, C).View = VC_CH_Type2
                    Exit Sub
                Case DMXSlotType.SLOT_16BIT_FINECORSE
                    SceneGrid.Item(typeRow, C).Value = ("(/C)")
                    SceneGrid.Item(typeRow, C).View = VC_CH_Type3
                    Exit Sub
                Case Else
                    print = True
            End Select
        End If

        If print Then
            Select Case m_data(slotID)
                Case DMXSlotType.SLOT_8BIT
                    SceneGrid.Item(typeRow, C).Value = ("")
                    SceneGrid.Item(typeRow, C).View = VC_CH_Type0

                Case DMXSlotType.SLOT_CTRL
                    SceneGrid.Item(typeRow, C).Value = ("CTRL")
                    SceneGrid.Item(typeRow, C).View = VC_CH_Type1

                Case DMXSlotType.SLOT_16BIT_CORSEFINE
                    SceneGrid.Item(typeRow, C).Value = ("CRSE")
                    SceneGrid.Item(typeRow, C).View = VC_CH_Type2


                Case DMXSlotType.SLOT_16BIT_FINECORSE
                    SceneGrid.Item(typeRow, C).Value = ("FINE")
                    SceneGrid.Item(typeRow, C).View = VC_CH_Type3

            End Select
        End If

    End Sub
    ''' <summary>
    ''' Acts only in DMX preview mode, and only when the active row differs from m_row unless force
    ''' is set. It then records the new row in m_row and sends that row's scene, with the slot
    ''' count, to m_IS1200. On a header row it disables the preview button instead of sending
    ''' anything. Outside preview mode this method leaves m_row untouched.
    ''' </summary>
    Private Sub PreviewRow(ByVal force As Boolean)

        If m_IS1200.mode = modeType.MODE_PREVIEW_DMX Then

            Dim row As Integer = SceneGrid.Selection.ActivePosition.Row
            If row <> m_row Or force Then
                m_row = row

                If row < SceneStartRow Then
                    ToolStripBtnModeDMXpreview.Enabled = False
                Else
                    ToolStripBtnModeDMXpreview.Enabled = True
                    Dim sceneID As Integer = row - SceneStartRow + 1
                    If sceneID >= 1 Then

                        Dim sc As IS1200_data.scene = m_data.scenes()(sceneID)
                        m_IS1200.SetDMXpreviewParameters(sc, m_data.dmxslots)

                    End If
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Redraws only scenes whose row exists in the grid. With RowsCount 20 and SceneStartRow 3, ids
    ''' up to 17 are drawn, and id 17 lands on row 19, the last row.
    ''' </summary>
    Private Sub Scene_RefreshAll()
        For Each o As IS1200_data.scene In m_data.scenes
            If (o.id <= SceneGrid.RowsCount - SceneStartRow) Then
                Scene_Refresh(o)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Unlike Scene_RefreshAll, this makes no row-count check; errors for each scene are discarded
    ''' inside Scene_RefreshInfo.
    ''' </summary>
    Private Sub Scene_RefreshAllInfo()
        For Each o As IS1200_data.scene In m_data.scenes
            Scene_RefreshInfo(o)
        Next
    End Sub

    Private Sub Scene_Refresh(ByVal oScene As IS1200_data.scene)
        Scene_RefreshInfo(oScene)
        For iSlot As Integer = 0 To m_data.dmxslots - 1
            Scene_RefreshSlot(oScene, iSlot)
        Next
    End Sub
    ''' <summary>
    ''' Fills columns 0 to 5 of a scene's row, creating the header cell with its menu controller and
    ''' the editable cells the first time. Views are reset on every call before the warning checks,
    ''' so a link or loop cell shown with the error view returns to normal once its warning clears.
    ''' A link or loop of 0 or less shows as an empty cell. Any exception is discarded.
    ''' </summary>
    Private Sub Scene_RefreshInfo(ByVal oScene As IS1200_data.scene)

        Try
            Dim iRow As Integer = oScene.id + SceneStartRow - 1
            If SceneGrid.Item(iRow, 0) Is Nothing Then
                SceneGrid.Item(iRow, 0) = New Cells.Real.Header("")
                SceneGrid.Item(iRow, 0).AddController(SG3_MenuController)
            End If
            For col As Integer = 1 To 5
                If SceneGrid.Item(iRow, col) Is Nothing Then
                    SceneGrid.Item(iRow, col) = New Cells.Real.Cell("", m_edit)
                End If
            Next
            SceneGrid.Item(iRow, 1).Image = Nothing
            SceneGrid.Item(iRow, 1).View = VC_Name_Normal
            SceneGrid.Item(iRow, 2).View = VC_Fade
            SceneGrid.Item(iRow, 3).View = VC_Follow
            SceneGrid.Item(iRow, 4).View = VC_Loop
            SceneGrid.Item(iRow, 5).View = VC_Loop_Normal

            SceneGrid.Item(iRow, 0).Value = (("Scene " & oScene.id))
            SceneGrid.Item(iRow, 1).Value = (oScene.name)
            SceneGrid.Item(iRow, 2).Value = oScene.FormatFadeTime
            SceneGrid.Item(iRow, 3).Value = oScene.FormatFollowTime
            SceneGrid.Item(iRow, 4).Value = IIf(oScene.link > 0, oScene.link.ToString, "")
            SceneGrid.Item(iRow, 5).Value = (IIf(oScene.loop > 0, oScene.loop.ToString, ""))
            If oScene.linkWarning Then SceneGrid.Item(iRow, 4).View = VC_err
            If oScene.loopWarning Then SceneGrid.Item(iRow, 5).View = VC_err
        Catch ex As Exception
        End Try



    End Sub
    ''' <summary>
    ''' Shows one slot value of a scene, creating its cell with the slot view the first time. An
    ''' empty slot shows an empty cell, and any exception is discarded.
    ''' </summary>
    Private Sub Scene_RefreshSlot(ByVal oScene As IS1200_data.scene, ByVal slotID As Integer)

        Try
            Dim row As Integer = (SceneStartRow + oScene.id) - 1
            Dim Col As Integer = SlotStartCol + slotID
            If SceneGrid.Item(row, Col) Is Nothing Then
                SceneGrid.Item(row, Col) = New Cells.Real.Cell("", m_edit)
                SceneGrid.Item(row, Col).View = VC_DMX_Slot

            End If

            If oScene.slot(slotID).HasValue Then

                Dim i As Integer = oScene.slot(slotID).Value
                Dim strValue As String
                ' In percent mode 0 shows as Z and 255 as F. Other values are scaled with integer
                ' division, so 128 gives 12800 \ 255 = 50%, and 1 gives 0%, which still differs
                ' from Z.
                If cbScenePercent.Checked Then
                    Select Case i
                        Case 0
                            strValue = "Z"
                        Case 255
                            strValue = "F"
                        Case Else
                            i = i * 100
                            i = i \ 255
                            strValue = i.ToString & "%"
                    End Select
                Else
                    strValue = i.ToString
                End If
                SceneGrid.Item(row, Col).Value = (strValue)

            Else
                SceneGrid.Item(row, Col).Value = ("")
            End If

            ' Refreshing a slot on the row in m_row hands that row's scene to the preview again;
            ' m_row stays, as it is also the target row for MenuInsert, AutoFillZeros and
            ' AutoRemoveZeros.
            If row = m_row Then

                m_IS1200.SetDMXpreviewParameters(oScene, m_data.dmxslots)

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads one DMX capture from m_IS1200 into the scene at the active row, then redraws that
    ''' scene. When insert is set, sceneInsert(sceneID) runs first and the scene then found at
    ''' sceneID is filled. Only the first cap.data.Length slots are written; later slots keep their
    ''' values. The function returns False, after a message box, when the active row is a header row
    ''' or no DMX signal was captured.
    ''' </summary>
    Private Function captureValues(ByVal insert As Boolean) As Boolean

        Dim success As Boolean = False
        Dim intRow As Integer = SceneGrid.Selection.ActivePosition.Row
        Dim Col As Integer = SceneGrid.Selection.ActivePosition.Column
        Dim sceneID As Integer = intRow - SceneStartRow + 1
        If sceneID > 0 Then
            status("Capturing DMX signal")
            Dim cap As captureDMX = m_IS1200.Capture
            If cap.status = captureDMX.statusEnum.captured Then
                status("Captured " & cap.data.Length.ToString & " channels")

                If insert Then m_data.sceneInsert(sceneID)

                Dim sc As IS1200_data.scene = m_data.scenes()(sceneID)

                For iSlot As Integer = 0 To cap.data.Length - 1
                    sc.slot(iSlot) = cap.data(iSlot)
                Next

                Scene_Refresh(sc)
                success = True
            Else
                MsgBox("No DMX signal was detected," & vbCrLf & "check cables.", MsgBoxStyle.Exclamation, "No DMX Signal")

            End If
        Else
            MsgBox("DMX Capture aborted," & vbCrLf & "select a scene to capture into.", MsgBoxStyle.Exclamation, "Select a Scene")
        End If

        Return success

    End Function

#End Region

End Class
