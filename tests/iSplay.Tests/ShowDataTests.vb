''' <summary>
''' The show in IS1200_data: File New, Save and Open, and the rules the grid and the Settings,
''' Input Triggers and Scheduler tabs rest on.
''' </summary>
Public Class ShowDataTests

    ''' <summary>
    ''' Calls FileNew after constructing, so each test starts from the reset show that File New
    ''' builds.
    ''' </summary>
    Private Function NewShow() As IS1200_data
        Dim data As New IS1200_data
        data.FileNew()
        Return data
    End Function

    <Fact>
    Public Sub FileNewGivesResetAndOneEmptyScene()
        ' A new show has two scenes: scene 1 named RESET and scene 2 with slot 0 unset. It has 256
        ' DMX slots at frequency 30.
        Dim data As IS1200_data = NewShow()
        Assert.Equal(2, data.sceneCount())
        Assert.Equal("RESET", SceneOf(data, 1).name)
        Assert.False(SceneOf(data, 2).slot(0).HasValue)
        Assert.Equal(256, data.dmxslots)
        Assert.Equal(30, data.dmxfreq)
    End Sub

    <Fact>
    Public Sub SaveThenOpenGivesTheSameShow()
        Dim data As IS1200_data = NewShow()
        data.title = "Gala"
        With SceneOf(data, 1)
            .fade = 2.5
            ' A follow of 0 is set on purpose, so the round trip must keep zero apart from the
            ' unset follow of scene 2 checked later.
            .follow = 0
            .link = 2
            .loop = 3
            .slot(0) = 255
            ' Slot 2 is set to 0 and slot 1 is left empty, so the file must tell a zero value from
            ' an empty slot.
            .slot(2) = 0
        End With
        SceneOf(data, 2).slot(1) = 17
        ' The name is lower case here and comes back as "DIM", so names are stored or read in
        ' upper case.
        data.dmxName(4) = "dim"
        data(4) = IS1200_data.DMXSlotType.SLOT_16BIT_FINECORSE
        With data.scheduleItem(2)
            .type = IS1200_data.scheduleType.TIME
            ' Weekday mask 62 with the TIME type reads back as "every week day @ 08:30:00".
            ' Schedule index 2 is shown as "[03] SCHEDULE_3".
            .flagWeekdays = 62
            .time = CDate("08:30:00")
            .sceneID = 2
        End With
        data.inputTriggerItem(0).action = 1
        ' "1.5" comes back formatted as "1.500", and action 1 survives alongside it.
        data.inputTriggerItem(0).SetFORTime("1.5")
        Dim file As String = IO.Path.GetTempFileName()
        Assert.True(data.FileSave(file))

        ' The file is loaded into a separate new show, so every asserted value must have come from
        ' the file.
        Dim back As IS1200_data = NewShow()
        Assert.True(back.FileLoad(file))
        Assert.Equal("Gala", back.title)
        Assert.Equal(2, back.sceneCount())
        With SceneOf(back, 1)
            Assert.Equal(2.5, .fade)
            Assert.Equal(0.0, .follow.Value)
            Assert.Equal(2, .link)
            Assert.Equal(3, .loop)
            Assert.Equal(CByte(255), .slot(0).Value)
            Assert.False(.slot(1).HasValue)
            Assert.Equal(CByte(0), .slot(2).Value)
        End With
        Assert.False(SceneOf(back, 2).follow.HasValue)
        Assert.Equal(CByte(17), SceneOf(back, 2).slot(1).Value)
        Assert.Equal("DIM", back.dmxName(4))
        Assert.Equal(IS1200_data.DMXSlotType.SLOT_16BIT_FINECORSE, back(4))
        Assert.Equal("[03] SCHEDULE_3:Basic: every week day @ 08:30:00", back.scheduleItem(2).description())
        Assert.Equal(2, back.scheduleItem(2).sceneID)
        Assert.Equal("1.500", back.inputTriggerItem(0).FormatFORTime())
        Assert.Equal(CByte(1), back.inputTriggerItem(0).action)
    End Sub

    <Fact>
    Public Sub OpeningAFileWithABrokenSceneIdGivesANewShow()
        Dim file As String = IO.Path.GetTempFileName()
        ' The scene id "one" is not a number, so FileLoad returns False. The show afterwards
        ' matches a new one, with title UNTITLED and scene 1 named RESET.
        IO.File.WriteAllText(file, "<CONFIG><SETUP><TITLE>X</TITLE></SETUP><SCENES><SCENE id=""one"" name=""A""/></SCENES></CONFIG>")
        Dim data As New IS1200_data
        Assert.False(data.FileLoad(file))
        Assert.Equal("UNTITLED", data.title)
        Assert.Equal("RESET", SceneOf(data, 1).name)
    End Sub

    <Fact>
    Public Sub CapacityIsClampedToTheSlotCount()
        Dim data As IS1200_data = NewShow()
        ' 600 slots is clamped to 512, which gives frequency 30 and 110 scenes. A request for 10
        ' slots is raised to 32, which gives frequency 300, so the frequency follows the clamped
        ' slot count.
        data.SetCapacity(600, 500, False)
        Assert.Equal(512, data.dmxslots)
        Assert.Equal(30, data.dmxfreq)
        Assert.Equal(110, data.maxscenes)
        data.SetCapacity(10, 500, False)
        Assert.Equal(32, data.dmxslots)
        Assert.Equal(300, data.dmxfreq)
    End Sub

    ''' <summary>
    ''' Three scenes, with scene 3 linked to from scene 1, the online and backup scenes, trigger 1
    ''' and schedule 1.
    ''' </summary>
    Private Function LinkedShow() As IS1200_data
        Dim data As IS1200_data = NewShow()
        ' Adds a third scene at the end (sceneCount is 3 afterwards). Scene 3 is then referred to
        ' from five places: a scene link, the online and backup triggers, an input trigger and a
        ' schedule.
        data.sceneInsert()
        SceneOf(data, 1).link = 3
        data.onlineTriggerScene = 3
        data.backupTriggerScene = 3
        data.inputTriggerItem(0).sceneID = 3
        data.scheduleItem(0).sceneID = 3
        Return data
    End Function

    ''' <summary>
    ''' Checks that all five references set up by LinkedShow point at the given scene id.
    ''' </summary>
    Private Sub AssertReferences(ByVal data As IS1200_data, ByVal scene As Integer)
        Assert.Equal(scene, SceneOf(data, 1).link)
        Assert.Equal(scene, data.onlineTriggerScene)
        Assert.Equal(scene, data.backupTriggerScene)
        Assert.Equal(scene, data.inputTriggerItem(0).sceneID)
        Assert.Equal(scene, data.scheduleItem(0).sceneID)
    End Sub

    <Fact>
    Public Sub InsertAndDeleteKeepReferencesOnTheSameScene()
        Dim data As IS1200_data = LinkedShow()
        SceneOf(data, 3).name = "C"
        ' Inserting at position 2 pushes scene "C" from 3 to 4, and every reference moves with it.
        ' Deleting scene 2 moves it back to 3.
        data.sceneInsert(2)
        Assert.Equal("C", SceneOf(data, 4).name)
        AssertReferences(data, 4)
        data.sceneDelete(2)
        Assert.Equal("C", SceneOf(data, 3).name)
        AssertReferences(data, 3)
    End Sub

    <Fact>
    Public Sub DeletingAReferredSceneAsksAndIsUndoneWhenRefused()
        Dim data As IS1200_data = LinkedShow()
        Dim asked As String = ""
        Dim agree As Boolean = False
        ' The ConfirmYesNo handler records the question and answers through the ByRef flag with
        ' whatever agree holds at that moment.
        AddHandler data.ConfirmYesNo, Sub(message As String, ByRef confirm As Boolean)
                                          asked = message
                                          confirm = agree
                                      End Sub
        ' Refused, the delete changes nothing: three scenes remain and all references still point
        ' at 3.
        data.sceneDelete(3)
        Assert.Contains("Scene 1", asked)
        Assert.Equal(3, data.sceneCount())
        AssertReferences(data, 3)

        agree = True
        ' Agreed, each reference is reset in its own way. The link becomes 0 and is flagged
        ' linkWarning, the online trigger falls back to scene 1, the backup becomes 0, the input
        ' trigger's action becomes 0 and the schedule's scene becomes 0.
        data.sceneDelete(3)
        Assert.Equal(2, data.sceneCount())
        Assert.Equal(0, SceneOf(data, 1).link)
        Assert.True(SceneOf(data, 1).linkWarning)
        Assert.Equal(1, data.onlineTriggerScene)
        Assert.Equal(0, data.backupTriggerScene)
        Assert.Equal(CByte(0), data.inputTriggerItem(0).action)
        Assert.Equal(0, data.scheduleItem(0).sceneID)
    End Sub

    <Fact>
    Public Sub SixteenBitChannelTypesPairWithTheNextSlot()
        Dim data As IS1200_data = NewShow()
        data(5) = IS1200_data.DMXSlotType.SLOT_CTRL
        ' Making slot 4 16-bit turns slot 5, its pair, from CTRL into 8-bit. Slot 5 then refuses
        ' CTRL. At slot 255 the 16-bit type is refused and the slot stays 8-bit.
        data(4) = IS1200_data.DMXSlotType.SLOT_16BIT_CORSEFINE
        Assert.Equal(IS1200_data.DMXSlotType.SLOT_8BIT, data(5))
        data(5) = IS1200_data.DMXSlotType.SLOT_CTRL
        Assert.Equal(IS1200_data.DMXSlotType.SLOT_8BIT, data(5))
        data(255) = IS1200_data.DMXSlotType.SLOT_16BIT_FINECORSE
        Assert.Equal(IS1200_data.DMXSlotType.SLOT_8BIT, data(255))
    End Sub

    <Fact>
    Public Sub FadeAndFollowTimesSnapToFrames()
        Dim data As IS1200_data = NewShow()
        ' 62.51 s becomes 62.5, which is 1875 whole frames at the new show's rate of 30. 0.01 s is
        ' raised to 0.0333, about one frame. "1:02:03" with three fields gives no value, and
        ' neither does "soon".
        Assert.Equal(62.5, data.SetFadeFollow("1:02.51").Value)
        Assert.Equal(0.0333, data.SetFadeFollow("0.01").Value)
        Assert.False(data.SetFadeFollow("1:02:03").HasValue)
        Assert.False(data.SetFadeFollow("soon").HasValue)
        Dim s As IS1200_data.scene = SceneOf(data, 2)
        s.SetFadeTime("75.5")
        Assert.Equal("01:15.500", s.FormatFadeTime())
        ' A scene built directly with the show and id 3 formats 119.5 s as "01:59.500", both for
        ' fade and follow.
        Dim other As New scene(data, 3) With {.fade = 119.5, .follow = 119.5}
        Assert.Equal("01:59.500", other.FormatFadeTime())
        Assert.Equal("01:59.500", other.FormatFollowTime())
    End Sub

    <Fact>
    Public Sub SlotValuesAcceptNumbersPercentZeroAndFull()
        Dim s As IS1200_data.scene = SceneOf(NewShow(), 2)
        ' "50%" gives 127, which is 255 × 0.5 rounded down. "300" is clamped to 255. "z" and "F"
        ' stand for zero and full, and "-5" clears the slot.
        s.SetSlot(0, "50%")
        Assert.Equal(CByte(127), s.slot(0).Value)
        s.SetSlot(0, "300")
        Assert.Equal(CByte(255), s.slot(0).Value)
        s.SetSlot(0, "z")
        Assert.Equal(CByte(0), s.slot(0).Value)
        s.SetSlot(0, "F")
        Assert.Equal(CByte(255), s.slot(0).Value)
        s.SetSlot(0, "-5")
        Assert.False(s.slot(0).HasValue)
        s.SetSlot(1, CByte(250))
        ' 250 + 10 stops at 255. Decrementing the empty slot 2 leaves it empty.
        s.IncSlot(1, 10)
        Assert.Equal(CByte(255), s.slot(1).Value)
        s.DecSlot(2, 1)
        Assert.False(s.slot(2).HasValue)
    End Sub

    <Fact>
    Public Sub ScheduleDescriptionsAndFlagMasks()
        Dim sch As IS1200_data.schedule = NewShow().scheduleItem(0)
        ' A new schedule is disabled. Its index 0 is shown as "[01] SCHEDULE_1".
        Assert.Equal("[01] SCHEDULE_1:Disabled!", sch.description())
        sch.type = IS1200_data.scheduleType.TIME
        sch.SetTime("7:05")
        ' Mask 65 reads as "weekend", and mask 10 lists "mon,wed," with a trailing comma.
        sch.flagWeekdays = 65
        Assert.Equal("[01] SCHEDULE_1:Basic: every weekend @ 07:05:00", sch.description())
        sch.flagWeekdays = 10
        Assert.Equal("[01] SCHEDULE_1:Basic: every mon,wed, @ 07:05:00", sch.description())
        ' Text that is not a time leaves the earlier 07:05 untouched.
        sch.SetTime("no time")
        Assert.Equal(7, sch.time.Hour)
        ' Oversized masks are cut to their field widths: 7 bits for weekdays, 31 bits for days of
        ' the month and 24 bits for hours.
        sch.flagWeekdays = ULong.MaxValue
        sch.flagDaysOfMonth = ULong.MaxValue
        sch.flagHours = ULong.MaxValue
        Assert.Equal(127UL, sch.flagWeekdays)
        Assert.Equal(&H7FFFFFFFUL, sch.flagDaysOfMonth)
        Assert.Equal(&HFFFFFFUL, sch.flagHours)
    End Sub

End Class
