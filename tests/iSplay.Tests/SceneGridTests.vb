''' <summary>
''' Scene edits made in the Scenes tab's grid, through frmIS1200 as the program builds it.
''' </summary>
Public Class SceneGridTests
    Implements IDisposable

    ''' <summary>
    ''' Each test builds a fresh form with its default show. Row 3 holds scene 1, row 4 holds scene
    ''' 2, column 6 holds slot 0 and row 1 holds the channel types.
    ''' </summary>
    Private ReadOnly form As frmIS1200 = OpenForm()
    Private ReadOnly grid As SourceGrid3.Grid = Part(Of SourceGrid3.Grid)(form, "SceneGrid")
    Private ReadOnly data As IS1200_data = Part(Of IS1200_data)(form, "m_data")
    ''' <summary>
    ''' The shared cell editor whose Control receives the typed text and keys.
    ''' </summary>
    Private ReadOnly edit As SourceGrid3.Cells.Editors.TextBox = Part(Of SourceGrid3.Cells.Editors.TextBox)(form, "m_edit")

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>
    ''' A click starts the cell's edit; the text replaces the cell's and Enter ends the edit.
    ''' </summary>
    Private Sub TypeInto(ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        Click(grid, row, col, MouseButtons.Left)
        edit.Control.Text = text
        Key(edit.Control, Keys.Enter)
    End Sub

    <Fact>
    Public Sub TypedValuesReachTheShowAndComeBackFormatted()
        TypeInto(4, 6, "200")
        ' 50% of 255 is 127.5, and the assert below expects 127.
        TypeInto(4, 7, "50%")
        TypeInto(4, 1, "intro")
        ' Column 2 is the fade time. "1:02.51" is checked below to show as "01:02.500".
        TypeInto(3, 2, "1:02.51")
        Assert.Equal(CByte(200), SceneOf(data, 2).slot(0).Value)
        Assert.Equal(CByte(127), SceneOf(data, 2).slot(1).Value)
        ' Names come back in upper case, so "intro" becomes "INTRO".
        Assert.Equal("INTRO", SceneOf(data, 2).name)
        Assert.Equal("127", grid(4, 7).Value)
        Assert.Equal("INTRO", grid(4, 1).Value)
        Assert.Equal("01:02.500", grid(3, 2).Value)
    End Sub

    <Fact>
    Public Sub TypingOnASelectedCellStartsItsEdit()
        Click(grid, 4, 8, MouseButtons.Left)
        Key(edit.Control, Keys.Escape)
        ' A key press on a selected cell (slot 2) opens its edit with that character, and Enter
        ' stores 9.
        Raise(grid, "OnKeyPress", New KeyPressEventArgs("9"c))
        Key(edit.Control, Keys.Enter)
        Assert.Equal(CByte(9), SceneOf(data, 2).slot(2).Value)
    End Sub

    <Fact>
    Public Sub ACoarseChannelTypeMarksTheNextSlotFine()
        ' "C" in slot 0's channel-type cell makes it coarse. The next slot is then shown as
        ' "(/F)".
        TypeInto(1, 6, "C")
        Assert.Equal(IS1200_data.DMXSlotType.SLOT_16BIT_CORSEFINE, data(0))
        Assert.Equal("CRSE", grid(1, 6).Value)
        Assert.Equal("(/F)", grid(1, 7).Value)
    End Sub

    <Fact>
    Public Sub CtrlDeleteOnASceneNameRemovesItAndRenumbersLinks()
        data.sceneInsert()
        SceneOf(data, 3).name = "LAST"
        ' Scene 1 links to scene 3. When scene 2 is deleted, scene 3 becomes 2 and the link must
        ' follow it.
        TypeInto(3, 4, "3")
        Click(grid, 4, 1, MouseButtons.Left)
        Key(edit.Control, Keys.Control Or Keys.Delete)
        Assert.Equal(2, data.sceneCount())
        Assert.Equal("LAST", SceneOf(data, 2).name)
        Assert.Equal(2, SceneOf(data, 1).link)
        Assert.Equal("2", grid(3, 4).Value)
        ' Three rows above the scenes plus the two remaining scenes give 5 rows.
        Assert.Equal(5, grid.RowsCount)
    End Sub

    <Fact>
    Public Sub TheRowHeaderMenuInsertsScenes()
        Click(grid, 3, 0, MouseButtons.Right)
        ' Inserting five from the row header takes the show from 2 to 7 scenes. The new rows are
        ' named RESET and the headers are renumbered.
        Part(Of ToolStripMenuItem)(form, "CMS_Insert5").PerformClick()
        ' The context menu is closed by hand, since the click on its item leaves it open.
        Part(Of ContextMenuStrip)(form, "ContextMenuStrip1").Close()
        Assert.Equal(7, data.sceneCount())
        Assert.Equal("RESET", SceneOf(data, 6).name)
        Assert.Equal("RESET", grid(8, 1).Value)
        Assert.Equal("Scene 7", grid(9, 0).Value)

        Click(grid, 3, 0, MouseButtons.Right)
        Part(Of ToolStripMenuItem)(form, "CMS_InsertBelow1").PerformClick()
        Part(Of ContextMenuStrip)(form, "ContextMenuStrip1").Close()
        Assert.Equal(8, data.sceneCount())
        Assert.Equal("RESET", SceneOf(data, 7).name)
    End Sub

    <Fact>
    Public Sub DeleteClearsTheSelectedSlots()
        Dim s As IS1200_data.scene = SceneOf(data, 2)
        For slot As Integer = 0 To 3
            s.SetSlot(slot, CByte(10 + slot))
        Next
        Click(grid, 4, 6, MouseButtons.Left)
        Key(edit.Control, Keys.Escape)
        ' Two Shift+Right presses widen the selection from slot 0 to slot 2. Delete then clears
        ' slots 0 to 2 and keeps slot 3 (13).
        Key(grid, Keys.Shift Or Keys.Right)
        Key(grid, Keys.Shift Or Keys.Right)
        Key(grid, Keys.Delete)
        Assert.False(s.slot(0).HasValue)
        Assert.False(s.slot(2).HasValue)
        Assert.Equal(CByte(13), s.slot(3).Value)
        Assert.Equal("", grid(4, 7).Value)
    End Sub

    <Fact>
    Public Sub CtrlCCopiesTheSelectionAsText()
        SceneOf(data, 1).SetSlot(0, CByte(1))
        SceneOf(data, 1).SetSlot(1, CByte(2))
        SceneOf(data, 2).SetSlot(1, CByte(4))
        Click(grid, 3, 6, MouseButtons.Left)
        Key(edit.Control, Keys.Escape)
        Key(grid, Keys.Shift Or Keys.Down)
        Key(grid, Keys.Shift Or Keys.Right)
        Key(grid, Keys.Control Or Keys.C)
        ' The copied range is rows 3 and 4, columns 6 and 7. Cells are joined by tabs and rows by
        ' CRLF, and scene 2's empty slot 0 gives an empty field.
        Assert.Equal("1" & vbTab & "2" & vbCrLf & vbTab & "4", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub ALinkToTheSceneItselfIsRefusedAndShownAsAWarning()
        TypeInto(4, 4, "2")
        ' A link from scene 2 to itself is refused. The link stays 0, the warning is set, and the
        ' cell shows empty on red.
        Assert.Equal(0, SceneOf(data, 2).link)
        Assert.True(SceneOf(data, 2).linkWarning)
        Assert.Equal("", grid(4, 4).Value)
        Assert.Equal(Drawing.Color.Red, grid(4, 4).View.BackColor)
    End Sub

End Class
