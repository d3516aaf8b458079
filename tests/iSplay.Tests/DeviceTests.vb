''' <summary>
''' The Device menu, toolbar and Factory tab jobs, with the IS1200 stand-in on the serial line
''' (the test command runs under stubs/line.sh).
''' </summary>
Public Class DeviceTests
    Implements IDisposable

    ''' <summary>
    ''' IS1200_LINE names the serial line the form and isCommPort open. IS1200_INPUTS names a file
    ''' the tests fill before a capture or reading, such as "DMX 10,20,30" or "ADC 1000,2,3,4". The
    ''' device on the line then reports those values back.
    ''' </summary>
    Private ReadOnly line As String = Environment.GetEnvironmentVariable("IS1200_LINE")
    Private ReadOnly inputs As String = Environment.GetEnvironmentVariable("IS1200_INPUTS")
    Private ReadOnly form As frmIS1200
    Private ReadOnly grid As SourceGrid3.Grid
    Private ReadOnly data As IS1200_data
    Private ReadOnly hardware As IS1200_hardware

    Public Sub New()
        ' The inputs file is emptied for every test, because xUnit builds a new instance per test.
        ' This keeps readings written by one test from reaching the next.
        IO.File.WriteAllText(inputs, "")
        form = OpenForm()
        grid = Part(Of SourceGrid3.Grid)(form, "SceneGrid")
        data = Part(Of IS1200_data)(form, "m_data")
        hardware = Part(Of IS1200_hardware)(form, "m_IS1200")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the form after each test means no form or open line carries over between
        ' tests.
        form.Dispose()
    End Sub

    Private Sub Choose(ByVal item As String)
        ' Clicks a menu or toolbar item by name, which runs its handler as a user's click would.
        Part(Of ToolStripItem)(form, item).PerformClick()
    End Sub

    Private Function Logged(ByVal text As String) As Boolean
        ' The match is exact on a whole log entry, so the full message text must be given.
        Return Part(Of ListBox)(form, "lbLog").Items.Contains(text)
    End Function

    Private Function TextOf(ByVal box As String) As String
        Return Part(Of TextBox)(form, box).Text
    End Function

    ''' <summary>
    ''' Makes scene 2 the active row, as a click on it does.
    ''' </summary>
    Private Sub SelectScene2()
        ' Row 4 is scene 2 and column 6 is its slot 0, so the click opens that cell's edit. Escape
        ' then cancels the edit and leaves the row selected.
        Click(grid, 4, 6, MouseButtons.Left)
        Key(Part(Of SourceGrid3.Cells.Editors.TextBox)(form, "m_edit").Control, Keys.Escape)
    End Sub

    <Fact>
    Public Sub LocateListsTheUnitAndSelectsIt()
        Choose("menuDeviceLocate")
        Dim ports As ComboBox = Part(Of ComboBox)(form, "cbPort")
        Assert.Equal(1, ports.Items.Count)
        ' Only one unit is expected on the line. Its entry carries the line name, revision and
        ' firmware, and firmware 2.10 is held as 210.
        Assert.StartsWith(line & " : IS1200  REV:B  FW:2.10", ports.Items(0).ToString())
        Assert.Equal(0, ports.SelectedIndex)
        Assert.Equal(210, hardware.getFWrev())
    End Sub

    ''' <summary>
    ''' Sets a value in each area the program writes: the title, scene 1's link, scene 2's first and
    ''' last slots (0 and 255) and fade, a channel type, schedule item 1 and input trigger 0.
    ''' </summary>
    Private Sub MakeShow()
        data.title = "Tour"
        SceneOf(data, 1).SetLink("2", data.sceneCount())
        With SceneOf(data, 2)
            .name = "BLUE"
            .SetSlot(0, CByte(200))
            .SetSlot(255, CByte(7))
            .SetFadeTime("2.5")
        End With
        data(4) = IS1200_data.DMXSlotType.SLOT_16BIT_CORSEFINE
        With data.scheduleItem(1)
            .type = IS1200_data.scheduleType.TIME
            .SetTime("08:30")
            ' 62 is binary 111110, which sets bits 1 to 5. The read later describes this as "every
            ' week day".
            .flagWeekdays = 62
            .action = 1
            .sceneID = 2
        End With
        With data.inputTriggerItem(0)
            .action = 1
            .sceneID = 2
            .SetFORTime("1.5")
        End With
    End Sub

    <Fact>
    Public Sub ProgramThenReadGivesBackTheShowAndVerifies()
        MakeShow()
        Choose("menuDeviceProgram")
        Assert.True(Logged("Program and Verify Completed, Device Reset"))

        ' Clearing the show first proves that every value checked below comes from the device. The
        ' No answer is set up before Read for the dialog that it shows.
        data.FileNew()
        Answer(DialogResult.No)
        Choose("menuDeviceRead")
        Assert.Equal("Tour", data.title)
        Assert.Equal(2, data.sceneCount())
        Assert.Equal(2, SceneOf(data, 1).link)
        With SceneOf(data, 2)
            Assert.Equal("BLUE", .name)
            Assert.Equal(CByte(200), .slot(0).Value)
            ' Slot 1 was never set, so it must come back empty and not as 0.
            Assert.False(.slot(1).HasValue)
            Assert.Equal(CByte(7), .slot(255).Value)
            Assert.Equal(2.5, .fade)
        End With
        ' Grid row 4, column 1 is scene 2's name cell, so the grid was refreshed by the read.
        Assert.Equal("BLUE", grid(4, 1).Value)
        Assert.Equal(IS1200_data.DMXSlotType.SLOT_16BIT_CORSEFINE, data(4))
        Assert.Equal("[02] SCHEDULE_2:Basic: every week day @ 08:30:00", data.scheduleItem(1).description())
        Assert.Equal(2, data.scheduleItem(1).sceneID)
        Assert.Equal("1.500", data.inputTriggerItem(0).FormatFORTime())

        Choose("menuDeviceVerify")
        Assert.True(Logged("Verify Completed. Device Reset"))
    End Sub

    <Fact>
    Public Sub AFailedReadGivesBackTheModeButtonsAndTheMonitor()
        ' A header with a flash size of 1 byte is refused by the read.
        Dim port As New isCommPort
        ' The raw command goes straight to the device and not through the form, so the next Read
        ' meets the bad header. The three answers are set up for the dialogs of the failing read.
        port.Open(line, 5)
        port.SendRecieve("FW0000" & New String("0"c, 16) & "01" & New String("0"c, 14))
        port.Close()
        Part(Of CheckBox)(form, "cbMonitor").Checked = True
        Answer(DialogResult.No)
        Answer(DialogResult.OK)
        Answer(DialogResult.OK)
        Choose("menuDeviceRead")
        Assert.True(Part(Of ToolStripButton)(form, "ToolStripBtnModeReset").Enabled)
        Assert.True(Part(Of CheckBox)(form, "cbMonitor").Checked)
        ' Monitoring is turned off again so it does not run on while the form is disposed.
        Part(Of CheckBox)(form, "cbMonitor").Checked = False
    End Sub

    <Fact>
    Public Sub VerifyCountsAChangedByte()
        MakeShow()
        Choose("menuDeviceProgram")
        ' After programming, slot 0 goes from 200 to 201, so exactly one byte differs from the
        ' device.
        SceneOf(data, 2).SetSlot(0, CByte(201))
        Choose("menuDeviceVerify")
        Assert.True(Logged("Verify Failed, there were 1 mismatches. Device Reset"))
    End Sub

    <Fact>
    Public Sub AModeButtonSendsTheModeAndShowsIt()
        Dim seen As New List(Of IS1200_hardware.modeType)
        AddHandler hardware.modeChanged, Sub(mode As IS1200_hardware.modeType) seen.Add(mode)
        Choose("ToolStripBtnModeOnline")
        ' The status label shows the last command sent.
        Assert.Equal("TX:M10", Part(Of ToolStripStatusLabel)(form, "ToolStripCommsTX").Text)
        Assert.Equal(IS1200_hardware.modeType.MODE_ONLINE, seen(0))
        Assert.Equal("iSplay Online", Status(form))
        Assert.Equal(IS1200_hardware.modeType.MODE_ONLINE, hardware.mode)
    End Sub

    <Fact>
    Public Sub MonitorFollowsGotoGoAndAClickOnASceneName()
        Dim current As Integer = -1
        ' Only the scene number is kept. The other monitor values are ignored.
        AddHandler hardware.UpdateMonitor, Sub(mode As IS1200_hardware.modeType, scene As Integer, nextScene As Integer, fade As Integer, follow As Integer, used As Boolean, loopID As Byte, loopVal As Integer) current = scene
        Part(Of CheckBox)(form, "cbMonitor").Checked = True
        Part(Of ToolStripTextBox)(form, "ToolStripTxtGotoSceneNumber").Text = "2"
        Choose("ToolStripBtnGOTO")
        ' Monitor updates arrive later, so the test pumps events until scene 2 is reported.
        Assert.True(Pump(Function() current = 2))
        ' The image on a name cell marks the scene the monitor reports as current.
        Assert.NotNull(grid(4, 1).Image)
        Choose("ToolStripBtnGOback")
        Assert.True(Pump(Function() current = 1))
        ' With the monitor on, a click on scene 2's name cell sends a goto to that scene.
        Click(grid, 4, 1, MouseButtons.Left)
        Assert.True(Pump(Function() current = 2))
        Part(Of CheckBox)(form, "cbMonitor").Checked = False
    End Sub

    <Fact>
    Public Sub CaptureWritesTheIncomingLevelsIntoTheSelectedScene()
        IO.File.WriteAllText(inputs, "DMX 10,20,30" & vbLf)
        ' Slot 3 is set to 99 and only three levels come in. The capture must therefore fill slots
        ' 0 to 2 and leave slot 3 at 99.
        SceneOf(data, 2).SetSlot(3, CByte(99))
        SelectScene2()
        Choose("ToolStripBtnModeDMXcapture")
        Dim s As IS1200_data.scene = SceneOf(data, 2)
        Assert.Equal(New Byte?() {10, 20, 30, 99}, New Byte?() {s.slot(0), s.slot(1), s.slot(2), s.slot(3)})
        Assert.Equal("20", grid(4, 7).Value)

        IO.File.WriteAllText(inputs, "DMX 5" & vbLf)
        ' The insert capture puts a new scene holding level 5 at position 2. The earlier capture
        ' (10) moves to scene 3.
        Choose("ToolStripBtnModeDMXcaptureInsert")
        Assert.Equal(3, data.sceneCount())
        Assert.Equal(CByte(5), SceneOf(data, 2).slot(0).Value)
        Assert.Equal(CByte(10), SceneOf(data, 3).slot(0).Value)
    End Sub

    <Fact>
    Public Sub PreviewSendsTheSelectedSceneToTheDmxBuffer()
        ' A third scene with slot 0 set to 11 lets the check tell scene 2's preview from another
        ' scene's.
        data.sceneInsert()
        SceneOf(data, 3).SetSlot(0, CByte(11))
        SceneOf(data, 2).SetSlot(0, CByte(77))
        SceneOf(data, 2).SetSlot(20, CByte(88))
        SelectScene2()
        Choose("ToolStripBtnModeDMXpreview")
        Assert.Equal(IS1200_hardware.modeType.MODE_PREVIEW_DMX, hardware.mode)
        ' Showing percent refreshes every scene; the preview stays on the selected one.
        Part(Of CheckBox)(form, "cbScenePercent").Checked = True
        ' The condition never holds, so events run until the wait ends. Any refresh that moved the
        ' preview off scene 2 would reach the device before the read.
        Pump(Function() False, 2)
        Choose("ToolStripBtnModeReset")
        Dim port As New isCommPort
        port.Open(line, 5)
        Dim first As String = port.SendRecieve("DR0000")
        Dim second As String = port.SendRecieve("DR1000")
        port.Close()
        ' 77 in hex is 4D, so slot 0 holds scene 2's value and not the 11 of scene 3.
        Assert.StartsWith("4D", first)
        ' 88 in hex is 58, the level set for slot 20.
        Assert.Equal("58", second.Substring(8, 2))
    End Sub

    <Fact>
    Public Sub ClockSetThenReadGivesTheSameTimeAndCalibration()
        ' Calibration -5 is sent with the time. The box is then cleared, so Get must fill it from
        ' the device.
        Part(Of TextBox)(form, "txtClockCal").Text = "-5"
        Handler(form, "btnSetTime_Click")
        Dim written As Date = CDate(TextOf("txtSystemClock"))
        Part(Of TextBox)(form, "txtClockCal").Text = ""
        Handler(form, "btnGetTime_Click")
        Assert.Equal("-5", TextOf("txtClockCal"))
        ' The device clock must read between 0 and 2 seconds after the time written.
        Assert.InRange((CDate(TextOf("txtDeviceClock")) - written).TotalSeconds, 0, 2)
    End Sub

    <Fact>
    Public Sub InputReadingsDecodeLowByteFirst()
        IO.File.WriteAllText(inputs, "ADC 1000,2,3,4" & vbLf)
        Handler(form, "btnFactoryReadADCinputs_Click")
        ' 1000 is 0x03E8. Both the decimal and hex forms are checked for input 0, and the last
        ' input's 4 must appear as 0x0004.
        Assert.StartsWith("I/P 0: 1000 (0x03E8){600}", TextOf("txtFactoryADCvalues"))
        Assert.Contains("I/P 3: 4 (0x0004)", TextOf("txtFactoryADCvalues"))
    End Sub

End Class
