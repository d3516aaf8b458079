''' <summary>
''' The Settings, Input Triggers and Scheduler tabs, Help > About and the Application Log, through
''' frmIS1200 as the program builds it.
''' </summary>
Public Class ShowTabsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own form. data is that
    ''' form's private m_data, the show its controls edit.
    ''' </summary>
    Private ReadOnly form As frmIS1200 = OpenForm()
    Private ReadOnly data As IS1200_data = Part(Of IS1200_data)(form, "m_data")

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Sub ShowTab(ByVal index As Integer)
        Part(Of TabControl)(form, "TabControl1").SelectedIndex = index
    End Sub

    ''' <summary>
    ''' Types text into a box and leaves it, which is when the form reads it.
    ''' </summary>
    Private Sub Type(ByVal box As TextBox, ByVal text As String)
        box.Text = text
        ' Raising OnLostFocus is what makes the form read the box.
        Raise(box, "OnLostFocus", EventArgs.Empty)
    End Sub

    Private Function Box(ByVal name As String) As TextBox
        Return Part(Of TextBox)(form, name)
    End Function

    <Fact>
    Public Sub SettingsReachTheShow()
        ShowTab(1)
        Part(Of RadioButton)(form, "rbDMX512").Checked = True
        ' The title is trimmed of spaces.
        Type(Box("tbSetupName"), "  Summer Tour  ")
        ' The two combos map differently: online index 1 gives scene 2, and backup index 2 gives
        ' scene 2.
        Part(Of ComboBox)(form, "cboOnlineTriggerScene").SelectedIndex = 1
        Part(Of ComboBox)(form, "cboBackupTriggerScene").SelectedIndex = 2
        Type(Box("tbBackupTriggerDelaySeconds"), "12")
        ' 300 is refused, so the delay stays 12 and the box is put back to "12".
        Type(Box("tbBackupTriggerDelaySeconds"), "300")
        Part(Of RadioButton)(form, "rbBackupTriggerOnline").Checked = True
        Assert.Equal(512, data.dmxslots)
        ' Switching to 512 slots rebuilds the grid with 6 columns plus one for each slot.
        Assert.Equal(6 + 512, Part(Of SourceGrid3.Grid)(form, "SceneGrid").Columns.Count)
        Assert.Equal("Summer Tour", data.title)
        Assert.Equal(2, data.onlineTriggerScene)
        Assert.Equal(2, data.backupTriggerScene)
        Assert.Equal(CByte(12), data.backupTriggerDelaySeconds)
        Assert.Equal("12", Box("tbBackupTriggerDelaySeconds").Text)
        Assert.True(data.backupTriggerGoOnline)
    End Sub

    <Fact>
    Public Sub AnInputTriggerRowReachesItsTrigger()
        ShowTab(2)
        ' The row controls for trigger 0 carry the suffix "_0".
        Dim row As Control.ControlCollection = Part(Of TabPage)(form, "TabInputTriggers").Controls
        Type(CType(row("ITtbName_0"), TextBox), "door")
        CType(row("ITcbAction_0"), ComboBox).SelectedIndex = 1
        CType(row("ITcbScene_0"), ComboBox).SelectedIndex = 2
        ' "abc" leaves the fade override empty, and the later "2.5" sets it.
        Type(CType(row("ITtbFadeOverrideTime_0"), TextBox), "abc")
        Dim trigger As IS1200_data.inputTrigger = data.inputTriggerItem(0)
        Assert.False(trigger.fadeOverride.HasValue)
        Type(CType(row("ITtbFadeOverrideTime_0"), TextBox), "2.5")
        Assert.Equal("DOOR", trigger.name)
        Assert.Equal(CByte(1), trigger.action)
        Assert.Equal(2, trigger.sceneID)
        Assert.Equal(2.5, trigger.fadeOverride.Value)
    End Sub

    <Fact>
    Public Sub BasicAndAdvancedSchedulesSetTheirFlags()
        ShowTab(3)
        Dim weekdays As CheckedListBox = Part(Of CheckedListBox)(form, "clbScheduleWeekdays")
        Part(Of RadioButton)(form, "rbScheduleBasic").Checked = True
        Type(Box("tbScheduleTime"), "18:30:00")
        ' Unchecking the first and last weekdays leaves mask 62, which the list entry shows as
        ' "every week day".
        weekdays.SetItemChecked(0, False)
        weekdays.SetItemChecked(6, False)
        Dim basic As IS1200_data.schedule = data.scheduleItem(0)
        Assert.EndsWith("Basic: every week day @ 18:30:00", Part(Of ListBox)(form, "lbScheduler").Items(0).ToString())
        Assert.Equal(62UL, basic.flagWeekdays)
        Assert.Equal(New TimeSpan(18, 30, 0), basic.time.TimeOfDay)

        Part(Of ListBox)(form, "lbScheduler").SelectedIndex = 1
        Part(Of RadioButton)(form, "rbScheduleAdvanced").Checked = True
        ' The "None" label clears every hour, so after checking item 7 only bit 7 is set. Choosing
        ' Advanced sets the type to 2.
        Raise(Part(Of Label)(form, "lblScheduleHoursNone"), "OnClick", EventArgs.Empty)
        Part(Of CheckedListBox)(form, "clbScheduleHours").SetItemChecked(7, True)
        Assert.Equal(CByte(2), data.scheduleItem(1).type)
        Assert.Equal(1UL << 7, data.scheduleItem(1).flagHours)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersionAndOkClosesIt()
        Part(Of ToolStripItem)(form, "menuHelpAbout").PerformClick()
        Dim about As frmAbout = Application.OpenForms.OfType(Of frmAbout)().Single()
        Assert.Equal("iSplay V2.0.0", Part(Of Label)(about, "lblProduct").Text)
        Part(Of Button)(about, "btnOK").PerformClick()
        Assert.Empty(Application.OpenForms.OfType(Of frmAbout)())
    End Sub

    <Fact>
    Public Sub LogCopyGivesOneLineAnEntryAndClearLeavesOnlyItsOwn()
        Dim lines As ListBox = Part(Of ListBox)(form, "lbLog")
        ' The log text is built before copying, one line per entry with a trailing CRLF. Clearing
        ' leaves only the "Log Cleared" entry.
        Dim expected As String = String.Join(vbCrLf, lines.Items.Cast(Of String)()) & vbCrLf
        Handler(form, "btnCopyLog_Click")
        Assert.Equal(expected, Clipboard.GetText())
        Handler(form, "btnClearLog_Click")
        Assert.Equal(New Object() {"Log Cleared"}, lines.Items.Cast(Of Object)().ToArray())
    End Sub

End Class
