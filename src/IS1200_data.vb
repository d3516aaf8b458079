' Holds one lighting setup in memory and reads and writes it as an XML document. The setup has up
' to 512 DMX slots, a growing list of scenes, 16 schedules and 16 input triggers. Clear resets
' everything and rebuilds all three collections; FileNew and FileLoad both start from Clear, and
' FileLoad falls back to FileNew when any exception occurs. SetCapacity clamps the slot count and
' refresh rate, takes the scene capacity from a slot-count band, and flags scene links that point
' past the scene count. Scenes, schedules and triggers refer to scenes by 1-based position, so
' sceneInsert and sceneDelete renumber scene ids and shift every such reference. The nested scene,
' schedule and inputTrigger objects read the parent's dmxfreq to round times, and scene edits
' raise events that refresh DTstamp.
Imports System.Xml

Public Class IS1200_data

    ''' <summary>
    ''' Per-slot data type, saved as its byte value in each SLOT element. The two 16-bit values mark
    ''' the first slot of a pair, and the dmxType setter forces the following slot to SLOT_8BIT.
    ''' </summary>
    Public Enum DMXSlotType
        SLOT_8BIT = 0
        SLOT_CTRL = 1
        SLOT_16BIT_CORSEFINE = 2
        SLOT_16BIT_FINECORSE = 3
    End Enum

    ''' <summary>
    ''' Saved as a byte in the STARTUP mode attribute. FileLoad falls back to 0, which is
    ''' STARTUP_OFFLINE.
    ''' </summary>
    Public Enum StartUpModeType
        STARTUP_OFFLINE = 0
        STARTUP_ONLINE = 1
        STARTUP_BACKUP = 2
    End Enum

    ''' <summary>
    ''' A schedule's type byte: TIME is the basic schedule (weekdays and a time of day), DATE the
    ''' advanced one (weekday, day-of-month, hour and minute flags). 0 is disabled.
    ''' </summary>
    Public Enum scheduleType
        TIME = 1
        [DATE] = 2
    End Enum

    'setup related events
    Public Event Update_Settings()
    ''' <summary>
    ''' Raised only by SetCapacity, and only when it actually applies new limits.
    ''' </summary>
    Public Event Scene_CapacityChanged()
    ''' <summary>
    ''' The handler answers through the ByRef Confirm. sceneDelete starts with it False, so if no
    ''' handler sets it to True a delete that has warnings does not go ahead.
    ''' </summary>
    Public Event ConfirmYesNo(ByVal sMessage As String, ByRef Confirm As Boolean)
    'local setup commands
    ''public property to indicate when changes were made
    Public ReadOnly Property ChangesMade() As Boolean
        Get
            Return True
        End Get
    End Property
    Private c_title As String
    ''' <summary>
    ''' The setter trims before it cuts to 24 characters. A 30-character title keeps its first 24
    ''' characters.
    ''' </summary>
    Public Property title() As String
        Get
            Return c_title
        End Get
        Set(ByVal value As String)
            Dim sTitle As String = value.Trim()
            If sTitle.Length > 24 Then sTitle = Left(sTitle, 24)
            If Not (c_title = sTitle) Then c_title = sTitle
        End Set
    End Property
    Private c_author As String
    ''' <summary>
    ''' Uses the same trim-then-24-character rule as title.
    ''' </summary>
    Public Property author() As String
        Get
            Return c_author
        End Get
        Set(ByVal value As String)
            Dim sAuthor As String = value.Trim()
            If sAuthor.Length > 24 Then sAuthor = Left(sAuthor, 24)
            If Not (c_author = sAuthor) Then c_author = sAuthor
        End Set
    End Property
    Private c_DTstamp As Date
    ''' <summary>
    ''' Scene edits overwrite this with Now through the scene event handlers. FileSave writes it as
    ''' the hex of its Ticks.
    ''' </summary>
    Public Property DTstamp() As Date
        Get
            Return c_DTstamp
        End Get
        Set(ByVal value As Date)
            c_DTstamp = value
        End Set
    End Property
    Private c_filename As String
    Public Property filename() As String
        Get
            Return Me.c_filename
        End Get
        Set(ByVal value As String)
            c_filename = value
        End Set
    End Property
    Private c_dmxslots As Integer
    ''' <summary>
    ''' Only SetCapacity changes this, and it clamps the value to 32..512. Before the first
    ''' SetCapacity call it is 0.
    ''' </summary>
    Public ReadOnly Property dmxslots() As Integer
        Get
            Return c_dmxslots
        End Get
    End Property
    Private c_dmxfreq As Integer
    ''' <summary>
    ''' Used as a divisor when fade, follow and override times are snapped to whole DMX frames.
    ''' SetCapacity keeps it between 10 and the band maximum.
    ''' </summary>
    Public ReadOnly Property dmxfreq() As Integer
        Get
            Return c_dmxfreq
        End Get
    End Property

    ''' <summary>
    ''' Scene capacity taken from the slot-count band in SetCapacity. sceneInsert and sceneCount
    ''' check against it.
    ''' </summary>
    Public ReadOnly Property maxscenes() As Integer
        Get
            Return c_sceneCapacity
        End Get
    End Property
    Private c_setup_guid As Guid
    ''' dmx control channel logic
    Private c_dmxName(511) As String
    Private c_dmxType(511) As DMXSlotType
    ''' <summary>
    ''' The setter keeps 16-bit pairs consistent. Choosing a 16-bit type on slot n also resets slot
    ''' n+1 to SLOT_8BIT, and a slot whose predecessor starts a pair can only be SLOT_8BIT. Above
    ''' index 0, a 16-bit type is accepted only when the pair fits below dmxslots; otherwise the
    ''' slot keeps its old type. Index 0 skips that check. An index outside 0..511 throws from the
    ''' array.
    ''' </summary>
    Default Public Property dmxType(ByVal dmxslot As Integer) As DMXSlotType
        Get
            Return c_dmxType(dmxslot)
        End Get
        Set(ByVal value As DMXSlotType)
            If dmxslot = 0 Then
                c_dmxType(dmxslot) = value
                If value = DMXSlotType.SLOT_16BIT_CORSEFINE Or value = DMXSlotType.SLOT_16BIT_FINECORSE Then
                    c_dmxType(dmxslot + 1) = DMXSlotType.SLOT_8BIT
                End If
            Else
                ' The previous slot starts a 16-bit pair, so this slot is its second byte and the
                ' requested value is ignored.
                If c_dmxType(dmxslot - 1) = DMXSlotType.SLOT_16BIT_CORSEFINE Or c_dmxType(dmxslot - 1) = DMXSlotType.SLOT_16BIT_FINECORSE Then
                    'current slot in second byte of 16bit value
                    c_dmxType(dmxslot) = DMXSlotType.SLOT_8BIT
                Else
                    If value = DMXSlotType.SLOT_16BIT_CORSEFINE Or value = DMXSlotType.SLOT_16BIT_FINECORSE Then
                        ' With 256 slots, index 254 passes (254 < 255) and pairs with 255. Index
                        ' 255 fails and is left unchanged.
                        If dmxslot < Me.dmxslots - 1 Then
                            c_dmxType(dmxslot + 1) = DMXSlotType.SLOT_8BIT
                            c_dmxType(dmxslot) = value
                        End If
                    Else
                        c_dmxType(dmxslot) = value
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter keeps the first four characters, then trims and upper-cases them, so " ab cd"
    ''' becomes "AB".
    ''' </summary>
    Public Property dmxName(ByVal dmxslot As Integer) As String
        Get
            Return c_dmxName(dmxslot)
        End Get
        Set(ByVal value As String)
            c_dmxName(dmxslot) = Left(value, 4).Trim().ToUpper()
        End Set
    End Property


    ''' <summary>
    ''' Stored as its enum byte in the STARTUP element.
    ''' </summary>
    Public startupMode As StartUpModeType
    ''' <summary>
    ''' 1-based scene position. sceneInsert and sceneDelete shift it, and deleting its scene resets
    ''' it to 1.
    ''' </summary>
    Public onlineTriggerScene As Integer
    Public backupResume As Boolean
    ''' <summary>
    ''' 0 means no scene. Deleting the referenced scene sets it back to 0.
    ''' </summary>
    Public backupTriggerScene As Integer
    ''' <summary>
    ''' A Byte, so the delay is limited to 0..255 seconds.
    ''' </summary>
    Public backupTriggerDelaySeconds As Byte
    Public backupTriggerGoOnline As Boolean

    Private c_changed As Boolean = False
    Private c_isDirty As Boolean

    ''' <summary>
    ''' Clear must run first so the scene, schedule and trigger collections exist before any other
    ''' member is used.
    ''' </summary>
    Public Sub New()
        Clear()
    End Sub

    ''' <summary>
    ''' Clear does not touch dmxslots, dmxfreq or the scene capacity, so they keep their previous
    ''' values (0 on a fresh object) until SetCapacity runs. The slot types are written straight
    ''' into the array, which bypasses the pair rules of the dmxType setter.
    ''' </summary>
    Public Sub Clear()
        Me.filename = ""
        Me.title = ""
        Me.author = ""
        Me.DTstamp = Now().Date
        Dim ss As Integer
        For ss = 0 To 511
            c_dmxType(ss) = DMXSlotType.SLOT_8BIT
            c_dmxName(ss) = ""
        Next
        startupMode = StartUpModeType.STARTUP_ONLINE
        Me.onlineTriggerScene = 1
        Me.backupTriggerScene = 0
        Me.backupResume = True
        Me.backupTriggerGoOnline = False
        Me.backupTriggerDelaySeconds = 0
        sceneInit()
        scheduleInit()
        InputTriggerInit()
    End Sub
    ''' <summary>
    ''' Clamps slots to 32..512 and freq to at least 10, then picks a band for the slot count. For
    ''' example, slots=200 and freq=80 fall in the &lt;=256 band, so freq is cut to 60 and capacity
    ''' becomes 215. The values are applied only when forceValidate is True or the slot count
    ''' changes. Calling it with the same slot count, a new freq and forceValidate False changes
    ''' nothing.
    ''' </summary>
    Public Sub SetCapacity(ByVal slots As Integer, ByVal freq As Integer, ByVal forceValidate As Boolean)
        Dim maxfreq As Integer
        Dim maxscene As Integer
        Dim value As Integer
        Dim s As scene
        Dim ss As Integer
        If slots < 32 Then
            slots = 32
        ElseIf slots > 512 Then
            slots = 512
        End If
        If freq < 10 Then
            freq = 10
        End If
        ' The cases are tested top-down, so each band covers the slot counts above the previous
        ' limit up to its own.
        Select Case slots
            Case Is <= 32
                maxfreq = 300
                maxscene = 512
            Case Is <= 64
                maxfreq = 200
                maxscene = 512
            Case Is <= 128
                maxfreq = 120
                maxscene = 409
            Case Is <= 192
                maxfreq = 100
                maxscene = 282
            Case Is <= 256
                maxfreq = 60
                maxscene = 215
            Case Is <= 384
                maxfreq = 40
                maxscene = 146
            Case Is <= 512
                maxfreq = 30
                maxscene = 110

        End Select
        If freq > maxfreq Then freq = maxfreq
        If forceValidate Or Not (slots = c_dmxslots) Then
            c_dmxslots = slots
            c_dmxfreq = freq
            c_sceneCapacity = maxscene
            ' Only scenes up to the capped count are checked. Scenes above the new capacity stay
            ' in the collection, and warnings set earlier are never cleared here.
            value = Me.sceneCount()
            If value > 0 Then
                For ss = 1 To value
                    s = Me.scenes()(ss)
                    ' A link is flagged when it points past the counted scenes or back to the
                    ' scene itself. With 110 counted scenes, a link of 150 gets linkWarning, and
                    ' loopWarning too if the scene loops.
                    If s.link > value Or s.link = s.id Then
                        s.linkWarning = True
                        If s.loop > 0 Then
                            s.loopWarning = True
                        End If
                    End If
                Next
            End If
            RaiseEvent Scene_CapacityChanged()
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when the text has three or more colon-separated parts or a part fails CDbl,
    ''' for example an empty string. Each earlier part is multiplied by 60, so "1:30" gives 1*60+30
    ''' = 90. The result is capped at 3600. A positive result is snapped to the nearest frame at
    ''' dmxfreq and is never less than one frame. At 30 Hz, 0.01 rounds to 0 frames and becomes
    ''' 1/30, stored as 0.0333. A result of 0 or less is returned without snapping.
    ''' </summary>
    Public Function SetFadeFollow(ByVal s As String) As Double?
        Dim result As Double? = Nothing
        Dim values() As String
        Dim vv As Double
        Dim ss As String
        'seconds encoded as ss;min:sec
        Try
            vv = 0
            values = s.Split(":"c)
            If values.Length < 3 Then
                For Each ss In values
                    vv *= 60 ' seconds per next time interval
                    vv += CDbl(ss)
                Next
                If vv > 3600 Then vv = 3600
                If vv > 0 Then
                    ' Math.Round here uses its default to-even rule for exact halves. At 30 Hz,
                    ' 1.26 s is 37.8 frames, which rounds to 38, giving 1.2667 after the 4-place
                    ' rounding below.
                    vv = Math.Round(vv * Me.dmxfreq) / Me.dmxfreq
                    If vv = 0 Then
                        vv = 1 / Me.dmxfreq
                    End If
                    vv = Math.Round(vv, 4)
                End If
                result = vv
            End If
        Catch ex As Exception
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The order matters. The RESET scene is made with sceneCreate, which ignores capacity, before
    ''' SetCapacity(256, 30, True) sets a capacity of 215. sceneInsert then adds a second, unnamed
    ''' scene under that capacity. A new setup therefore starts with two scenes.
    ''' </summary>
    Public Sub FileNew()
        Dim userprofile As String
        Dim i As Integer
        Dim scene As scene
        Me.Clear()
        userprofile = My.User.Name
        i = userprofile.LastIndexOf("\")
        Me.title = "UNTITLED"
        Me.author = userprofile.Substring(i + 1)
        Me.DTstamp = Now.Date
        scene = Me.sceneCreate("RESET")
        SetCapacity(256, 30, True)
        Me.sceneInsert()
        RaiseEvent Update_Settings()
    End Sub
    ''' <summary>
    ''' Returns True only if every step succeeds. Any exception, including a missing file, bad XML
    ''' or a non-numeric id attribute, lands in the outer Catch, which replaces the partly loaded
    ''' state with FileNew and returns False.
    ''' </summary>
    Public Function FileLoad(ByVal filename As String) As Boolean
        Dim settings As XmlElement
        Dim config As New XmlDocument
        Dim result As Boolean = False
        Dim sDT As String
        Dim dmxfreq As Integer
        Dim dmxslots As Integer
        Dim elem As XmlElement
        Dim scene As scene
        Dim schedule As schedule
        Dim ctrg As inputTrigger
        Dim sceneID As Integer
        Dim level As Integer
        Dim values() As String
        Dim slotID As Integer
        Dim dmxctrlID As Integer
        Dim dt As Long
        Try
            Me.Clear()
            config.Load(filename)
            Me.filename = filename
            settings = XMLutil.GetSectionElement(config.DocumentElement, "SETUP")
            Me.title = XMLutil.GetNodeText(settings, "TITLE", "?")
            Me.author = XMLutil.GetNodeText(settings, "AUTHOR", "?")
            ' DTstamp is set to the load time first, so a missing or unreadable DT value (the "?"
            ' default makes CLng throw) leaves that time in place.
            Me.DTstamp = Now()
            Try
                sDT = XMLutil.GetNodeText(settings, "DT", "?")
                ' DT holds the hex of Ticks as written by FileSave. With the top two bits clear,
                ' FromBinary rebuilds a DateTime with those ticks and unspecified kind.
                dt = CLng("&H" & sDT)
                Me.DTstamp = DateTime.FromBinary(dt)
            Catch ex As Exception
            End Try

            ' FileSave does not write DMXSLOTS into SETUP. The value read here is only the
            ' fallback for the slots attribute of the DMX section below.
            dmxfreq = CInt(XMLutil.GetNodeText(settings, "DMXFREQ", "30"))
            dmxslots = CInt(XMLutil.GetNodeText(settings, "DMXSLOTS", "512"))
            ' The types set here are overwritten by any matching SLOT in the DMX section read
            ' below, and FileSave writes types only there. The split limit leaves everything after
            ' the 511th comma in the last part, so its trailing commas are trimmed.
            values = XMLutil.GetNodeText(settings, "DMXCTRLCH", "").Split(New Char() {","c}, 512)
            dmxctrlID = 0
            For Each sDT In values
                If sDT.TrimEnd(","c) = "1" Then
                    Me.dmxType(dmxctrlID) = DMXSlotType.SLOT_CTRL
                End If
                dmxctrlID = dmxctrlID + 1
            Next
            elem = XMLutil.GetSectionElement(settings, "STARTUP")
            ' The mode attribute falls back to 0, which is STARTUP_OFFLINE, when it is absent.
            Me.startupMode = XMLutil.GetValue(elem, "mode", CByte(0))
            elem = XMLutil.GetSectionElement(settings, "ONLINE")
            Me.onlineTriggerScene = XMLutil.GetValue(elem, "scene", 1)
            elem = XMLutil.GetSectionElement(settings, "BACKUP")
            ' resume and goonline are stored as 1 or 0. Any other number reads as False.
            Me.backupResume = XMLutil.GetValue(elem, "resume", 1) = 1
            Me.backupTriggerScene = XMLutil.GetValue(elem, "scene", 0)
            Me.backupTriggerDelaySeconds = XMLutil.GetValue(elem, "delay", CByte(0))
            Me.backupTriggerGoOnline = XMLutil.GetValue(elem, "goonline", 0) = 1

            ' SLOT elements are matched by position: the nth SLOT is used only if its id equals n.
            ' Because slotID advances either way, an element that is out of order is skipped, not
            ' searched for. At most 512 are read.
            slotID = 1

            'dmx placeholder
            elem = XMLutil.GetSectionElement(config.DocumentElement, "DMX")
            dmxslots = XMLutil.GetValue(elem, "slots", dmxslots)
            For Each settings In elem.GetElementsByTagName("SLOT")
                If slotID > 512 Then Exit For
                If CInt(settings.GetAttribute("id")) = slotID Then
                    Me.dmxName(slotID - 1) = XMLutil.GetValue(settings, "name", "")
                    ' The type goes through the dmxType setter, so pair rules apply in file order.
                    ' The setter's end-of-range check uses dmxslots as it stood before this call,
                    ' because SetCapacity runs only at the end of the load.
                    Me.dmxType(slotID - 1) = XMLutil.GetValue(settings, "type", CByte(0))
                End If
                slotID += 1
            Next
            slotID = 1
            ' Matched by position like the SLOT elements. A 17th matching TRIGGER makes Item(17)
            ' throw, which aborts the whole load, because there are exactly 16 triggers.
            For Each settings In XMLutil.GetSectionElement(config.DocumentElement, "INPUT").GetElementsByTagName("TRIGGER")
                If CInt(settings.GetAttribute("id")) = slotID Then
                    ctrg = c_InputTriggers.Item(slotID)
                    ctrg.name = XMLutil.GetValue(settings, "name", "?")
                    ctrg.action = XMLutil.GetValue(settings, "action", CByte(0))
                    ctrg.sceneID = XMLutil.GetValue(settings, "scene", CByte(0))
                    sDT = XMLutil.GetValue(settings, "for", "")
                    ' FileSave writes an unset override as an empty string. IsNumeric rejects it,
                    ' so the value reads back as Nothing and the round trip keeps "no override".
                    If IsNumeric(sDT) Then
                        ctrg.fadeOverride = CDbl(sDT)
                    Else
                        ctrg.fadeOverride = Nothing
                    End If
                    ctrg.ADCch = XMLutil.GetValue(settings, "ADCch", CByte(0))
                    ctrg.ADCrelMin = XMLutil.GetValue(settings, "ADCrelMin", CByte(0))
                    ctrg.ADCrelMax = XMLutil.GetValue(settings, "ADCrelMax", CByte(0))
                    ctrg.ADCtrgMin = XMLutil.GetValue(settings, "ADCtrgMin", CByte(0))
                    ctrg.ADCtrgMax = XMLutil.GetValue(settings, "ADCtrgMax", CByte(0))
                    ctrg.flags = XMLutil.GetValue(settings, "flags", CByte(0))
                End If
                slotID += 1
            Next
            slotID = 1
            For Each settings In XMLutil.GetSectionElement(config.DocumentElement, "SCHEDULES").GetElementsByTagName("SCHEDULE")
                If CInt(settings.GetAttribute("id")) = slotID Then
                    schedule = c_schedules.Item(slotID)
                    schedule.name = XMLutil.GetValue(settings, "name", "?")
                    schedule.action = XMLutil.GetValue(settings, "action", CByte(0))
                    schedule.sceneID = XMLutil.GetValue(settings, "scene", CByte(0))
                    sDT = XMLutil.GetValue(settings, "for", "")
                    If IsNumeric(sDT) Then
                        schedule.fadeOverride = CDbl(sDT)
                    Else
                        schedule.fadeOverride = Nothing
                    End If
                    schedule.type = XMLutil.GetValue(settings, "type", CByte(0))
                    Try
                        ' Reset to midnight first, so a time text that CDate cannot parse leaves
                        ' midnight rather than the previous value.
                        schedule.time = CDate("00:00:00")
                        schedule.time = CDate(XMLutil.GetValue(settings, "time", "00:00:00"))
                    Catch ex As Exception

                    End Try

                    ' The flag property setters mask these values to 7, 31, 24 and 60 low bits
                    ' respectively.
                    schedule.flagWeekdays = XMLutil.GetValue(settings, "fdow", CULng(0))
                    schedule.flagDaysOfMonth = XMLutil.GetValue(settings, "fdom", CULng(0))
                    schedule.flagHours = XMLutil.GetValue(settings, "fhr", CULng(0))
                    schedule.flagMinutes = XMLutil.GetValue(settings, "fmin", CULng(0))
                End If
                slotID += 1
            Next

            ' Scenes are created only for elements whose id matches the next expected number.
            ' sceneCreate gives each the id Count+1, which equals sceneID, and skips the capacity
            ' check, so a file can load more scenes than the capacity allows.
            Me.scenes.Clear()
            sceneID = 1
            For Each settings In XMLutil.GetSectionElement(config.DocumentElement, "SCENES").GetElementsByTagName("SCENE")
                If CInt(settings.GetAttribute("id")) = sceneID Then
                    scene = Me.sceneCreate()
                    scene.name = XMLutil.GetValue(settings, "name", "?")
                    ' A missing or non-numeric fade becomes 0. A missing or non-numeric follow
                    ' becomes Nothing, which keeps "no follow" apart from a follow of 0.
                    sDT = XMLutil.GetValue(settings, "fade", "")
                    If IsNumeric(sDT) Then
                        scene.fade = CDbl(sDT)
                    Else
                        scene.fade = 0
                    End If
                    sDT = XMLutil.GetValue(settings, "follow", "")
                    If IsNumeric(sDT) Then
                        scene.follow = CDbl(sDT)
                    Else
                        scene.follow = Nothing
                    End If
                    scene.link = XMLutil.GetValue(settings, "link", 0)
                    scene.loop = XMLutil.GetValue(settings, "loop", 0)
                    ' The text is the comma list written by FileSave. Empty fields fail IsNumeric
                    ' and leave the slot unset (Nothing). Numbers are clamped to 0..255, so "300"
                    ' becomes 255.
                    values = settings.InnerText.Split(New Char() {","c}, 512)
                    slotID = 0
                    For Each sDT In values
                        If slotID >= scene.slot.Length Then Exit For
                        If IsNumeric(sDT) Then
                            level = CInt(sDT)
                            If level > 255 Then level = 255
                            If level < 0 Then level = 0
                            scene.slot(slotID) = CByte(level)
                        Else
                            scene.slot(slotID) = Nothing
                        End If
                        slotID += 1
                    Next
                    sceneID += 1
                End If
            Next
            ' Runs after the scenes exist, so the clamped capacity and link warnings match the
            ' loaded scenes. This call is also where dmxslots and dmxfreq from the file finally
            ' take effect.
            SetCapacity(dmxslots, dmxfreq, True)
            RaiseEvent Update_Settings()
            result = True
        Catch e As Exception
            Me.FileNew()
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds a fresh document from the current state and returns False when any step throws.
    ''' filename changes only after a successful Save.
    ''' </summary>
    Public Function FileSave(ByVal filename As String) As Boolean
        Dim bResult As Boolean
        Dim settings As XmlElement
        Dim elem As XmlElement
        Dim sb As System.Text.StringBuilder
        Dim config As XmlDocument
        Dim year As Integer
        Dim slotID As Integer
        Dim slot As XmlElement
        Dim ctrg As inputTrigger
        Dim schedule As schedule
        Dim s As scene
        Dim scene As XmlElement
        Dim slotIndex As Integer
        Try
            config = New XmlDocument
            sb = New System.Text.StringBuilder
            'header
            config.LoadXml("<CONFIG/>")
            config.DocumentElement.SetAttribute("device", "is1200b")
            config.DocumentElement.SetAttribute("family", "isplay")
            config.DocumentElement.SetAttribute("filever", "2.0")
            year = Now.Year
            If year < 2010 Then year = 2010
            config.DocumentElement.AppendChild(config.CreateComment("Brightfield Controls iSplay (C)2005-" & year & vbCrLf & "File format for use with Software V2.0"))
            'generate setup section
            settings = XMLutil.GetSectionElement(config.DocumentElement, "SETUP")
            XMLutil.SetNodeText(settings, "TITLE", Me.title)
            XMLutil.SetNodeText(settings, "AUTHOR", Me.author)
            ' Ticks as 16 hex digits with leading zeros, the form FileLoad parses back with "&H".
            XMLutil.SetNodeText(settings, "DT", Hex(Me.DTstamp.Ticks).PadLeft(16, CChar("0")))
            XMLutil.SetNodeText(settings, "DMXFREQ", Me.dmxfreq.ToString())

            ' These elements are created directly, while FileLoad finds them through
            ' GetSectionElement under SETUP.
            elem = config.CreateElement("STARTUP")
            settings.AppendChild(elem)
            elem.SetAttribute("mode", CByte(Me.startupMode).ToString)
            elem = config.CreateElement("ONLINE")
            settings.AppendChild(elem)
            elem.SetAttribute("scene", Me.onlineTriggerScene.ToString())
            elem = config.CreateElement("BACKUP")
            settings.AppendChild(elem)
            elem.SetAttribute("resume", IIf(Me.backupResume, "1", "0").ToString())
            elem.SetAttribute("scene", Me.backupTriggerScene.ToString())
            elem.SetAttribute("delay", Me.backupTriggerDelaySeconds.ToString())
            elem.SetAttribute("goonline", IIf(Me.backupTriggerGoOnline, "1", "0").ToString())

            settings = XMLutil.GetSectionElement(config.DocumentElement, "DMX")
            settings.SetAttribute("slots", Me.dmxslots.ToString())
            ' All 512 slots are written whatever dmxslots is, so names and types beyond the active
            ' range survive a save and reload.
            For slotID = 1 To 512
                slot = config.CreateElement("SLOT")
                slot.SetAttribute("id", slotID.ToString())
                slot.SetAttribute("name", Me.dmxName(slotID - 1))
                slot.SetAttribute("type", CByte(Me.dmxType(slotID - 1)).ToString())
                settings.AppendChild(slot)
            Next

            settings = XMLutil.GetSectionElement(config.DocumentElement, "INPUT")
            For Each ctrg In c_InputTriggers
                slot = config.CreateElement("TRIGGER")
                slot.SetAttribute("id", ctrg.id.ToString)
                slot.SetAttribute("name", ctrg.name)
                slot.SetAttribute("action", ctrg.action.ToString())
                slot.SetAttribute("scene", ctrg.sceneID.ToString())
                ' An override of Nothing is written as an empty string, which FileLoad reads back
                ' as Nothing.
                slot.SetAttribute("for", ctrg.fadeOverride.ToString())
                slot.SetAttribute("ADCch", ctrg.ADCch.ToString())
                slot.SetAttribute("ADCrelMin", ctrg.ADCrelMin.ToString())
                slot.SetAttribute("ADCrelMax", ctrg.ADCrelMax.ToString())
                slot.SetAttribute("ADCtrgMin", ctrg.ADCtrgMin.ToString())
                slot.SetAttribute("ADCtrgMax", ctrg.ADCtrgMax.ToString())
                slot.SetAttribute("flags", ctrg.flags.ToString)
                settings.AppendChild(slot)
            Next

            settings = XMLutil.GetSectionElement(config.DocumentElement, "SCHEDULES")
            For Each schedule In c_schedules
                slot = config.CreateElement("SCHEDULE")
                slot.SetAttribute("id", schedule.id.ToString)
                slot.SetAttribute("name", schedule.name)
                slot.SetAttribute("action", schedule.action.ToString())
                slot.SetAttribute("scene", schedule.sceneID.ToString())
                slot.SetAttribute("for", schedule.fadeOverride.ToString())
                slot.SetAttribute("type", schedule.type.ToString)
                ' Only the time of day is kept, as "hh:mm:ss", for example "07:30:00". The date
                ' part is dropped.
                slot.SetAttribute("time", schedule.time.TimeOfDay.ToString())
                slot.SetAttribute("fdow", schedule.flagWeekdays.ToString)
                slot.SetAttribute("fdom", schedule.flagDaysOfMonth.ToString)
                slot.SetAttribute("fhr", schedule.flagHours.ToString)
                slot.SetAttribute("fmin", schedule.flagMinutes.ToString)
                settings.AppendChild(slot)
            Next

            'generate scene section
            settings = XMLutil.GetSectionElement(config.DocumentElement, "SCENES")
            ' Every scene is written, including any above the current capacity, in collection
            ' order. Their ids are consecutive from 1, which FileLoad's positional matching
            ' depends on.
            For Each s In Me.scenes
                scene = config.CreateElement("SCENE")
                scene.SetAttribute("id", s.id.ToString())
                scene.SetAttribute("name", s.name)
                scene.SetAttribute("fade", s.fade.ToString())
                scene.SetAttribute("follow", s.follow.ToString())
                scene.SetAttribute("link", s.link.ToString)
                scene.SetAttribute("loop", s.loop.ToString())
                ' The builder is reused for each scene, so it is emptied before each one.
                sb.Remove(0, sb.Length)
                ' Every slot is followed by a comma, giving 512 fields. Unset slots leave an empty
                ' field, so levels 10, unset, 255 start as "10,,255,".
                For slotIndex = 0 To 511
                    If s.slot(slotIndex).HasValue Then
                        sb.Append(CType(s.slot(slotIndex), Byte))
                    End If
                    sb.Append(",")
                Next
                scene.AppendChild(config.CreateTextNode(sb.ToString()))
                settings.AppendChild(scene)
            Next

            config.Save(filename)
            Me.filename = filename
            bResult = True

        Catch e As Exception
            bResult = False
        End Try
        Return bResult
    End Function

    'scene collection
    Private c_scenes As Collection
    Private c_sceneCapacity As Integer

    'scene events
    Public Event Scene_Info_Changed(ByVal sender As scene)
    Public Event Scene_Slot_Changed(ByVal sender As scene, ByVal slotID As Integer)
    Public Event Scene_Inserted(ByVal sender As scene)
    Public Event Scene_Deleted(ByVal sceneID As Integer)

    'scene event handlers
    Private Sub EH_Scene_SlotChanged(ByVal sender As scene, ByVal slotID As Integer)
        RaiseEvent Scene_Slot_Changed(sender, slotID)
        Me.DTstamp = Now()
    End Sub
    Private Sub EH_Scene_InfoChanged(ByVal sender As scene)
        RaiseEvent Scene_Info_Changed(sender)
        Me.DTstamp = Now()
    End Sub

    'scene common collection related functions
    Public Function scenes() As Collection
        'return collection based on current len
        Return c_scenes
    End Function
    ''' <summary>
    ''' Caps the count at capacity. Loading 230 scenes with 512 slots (capacity 110) reports 110,
    ''' and callers that loop to this count ignore the rest.
    ''' </summary>
    Public Function sceneCount() As Integer
        Dim c As Integer
        c = c_scenes.Count
        If c > c_sceneCapacity Then c = c_sceneCapacity
        Return c
    End Function
    ''' <summary>
    ''' Appends with the id Count+1 and wires the scene's events to the parent handlers. It does not
    ''' check capacity; callers that need the limit use sceneInsert.
    ''' </summary>
    Public Function sceneCreate() As scene
        Dim s As scene
        s = New scene(Me, c_scenes.Count + 1)
        AddHandler s.Scene_Slot_Changed, AddressOf Me.EH_Scene_SlotChanged
        AddHandler s.Scene_Info_Changed, AddressOf Me.EH_Scene_InfoChanged
        c_scenes.Add(s)
        Return s
    End Function
    Public Function sceneCreate(ByVal name As String) As scene
        Dim s As scene
        s = sceneCreate()
        s.name = name
        Return s
    End Function
    ''' <summary>
    ''' Appends only while under capacity, raising Scene_Inserted. At capacity it adds nothing and
    ''' returns False.
    ''' </summary>
    Public Function sceneInsert() As Boolean
        Dim s As scene
        If c_scenes.Count < c_sceneCapacity Then
            s = Me.sceneCreate()
            RaiseEvent Scene_Inserted(s)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Inserts before the scene now at position index (1..Count, or Collection.Add throws) when
    ''' under capacity, and silently does nothing at capacity. Every reference at or above index
    ''' moves up by one so it still points to the same scene. For example, inserting at 3 changes a
    ''' trigger on scene 3 to 4 and leaves a link to 2 alone. References of 0 stay 0.
    ''' </summary>
    Public Sub sceneInsert(ByVal index As Integer)
        Dim s As scene
        Dim newindex As Integer
        Dim ctrg As inputTrigger
        Dim sch As schedule
        If c_scenes.Count < c_sceneCapacity Then
            s = New scene(Me, index)
            AddHandler s.Scene_Slot_Changed, AddressOf Me.EH_Scene_SlotChanged
            AddHandler s.Scene_Info_Changed, AddressOf Me.EH_Scene_InfoChanged
            c_scenes.Add(s, , index)
            RaiseEvent Scene_Inserted(s)
            If Me.onlineTriggerScene >= index Then
                Me.onlineTriggerScene = Me.onlineTriggerScene + 1
            End If
            If Me.backupTriggerScene >= index Then
                Me.backupTriggerScene = Me.backupTriggerScene + 1
            End If
            newindex = 1
            ' Renumbers all ids from 1 and raises Scene_Info_Changed for every scene, because each
            ' later scene's id has changed.
            For Each s In c_scenes
                s.id = newindex
                If s.link >= index Then
                    s.link += 1
                End If
                RaiseEvent Scene_Info_Changed(s)
                newindex += 1
            Next

            'update input triggers
            For Each ctrg In c_InputTriggers
                If ctrg.sceneID >= index Then
                    ctrg.sceneID += 1
                End If
            Next

            'update schedules
            For Each sch In c_schedules
                If sch.sceneID >= index Then
                    sch.sceneID += 1
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Never deletes the last remaining scene. If the online or backup trigger, a scene link, an
    ''' input trigger or a schedule points at the scene, it builds a warning and needs ConfirmYesNo
    ''' to set the flag. With no references it deletes without asking.
    ''' </summary>
    Public Sub sceneDelete(ByVal index As Integer)
        Dim delconfirm As Boolean
        Dim newindex As Integer
        Dim ss As Integer
        Dim ss_link As Boolean
        Dim s As scene
        Dim ctrg As inputTrigger
        Dim sch As schedule
        Dim sMSG As String
        If c_scenes.Count <= 1 Then
            Exit Sub
        End If
        delconfirm = False
        ss_link = False
        Dim bIPTriggerLink As Boolean = False
        Dim bSchedLink As Boolean = False
        sMSG = ""
        If Me.onlineTriggerScene = index Then
            sMSG = sMSG & "Online Mode triggers this scene, if deleted, this will be changed to first scene." & vbCrLf
        End If
        If Me.backupTriggerScene = index Then
            sMSG = sMSG & "Backup Mode triggers this scene, if deleted, backup trigger will be disabled." & vbCrLf
        End If
        ' The warning scan covers only scenes up to sceneCount, so links from scenes above
        ' capacity are not reported, although the update loop below still adjusts them.
        For ss = 1 To Me.sceneCount()
            s = c_scenes(ss)
            If s.link = index Then
                ' current scene links to  scene being deleted
                If Not ss_link Then
                    sMSG &= "The following Scenes Link to this scene :"
                    ss_link = True
                End If
                sMSG &= vbCrLf & "Scene " & ss & " (" & s.name & ")"
                If s.loop > 0 Then
                    sMSG &= " with loop of " & s.loop
                End If
            End If
        Next
        For ss = 1 To Me.inputTriggerCount()
            ctrg = c_InputTriggers(ss)
            If ctrg.sceneID = index Then
                ' current input trigger triggers scene
                If Not bIPTriggerLink Then
                    If sMSG.Length > 0 Then
                        sMSG &= vbCrLf
                    End If
                    sMSG &= "The following Inputs Triggers Link to this scene :"
                    bIPTriggerLink = True
                End If
                sMSG &= vbCrLf & "Input Trigger " & ss & " (" & ctrg.name & ")"
            End If
        Next
        For ss = 1 To scheduleCount()
            sch = c_schedules(ss)
            If sch.sceneID = index Then
                ' current schedule triggers scene being deleted
                If Not bSchedLink Then
                    If sMSG.Length > 0 Then
                        sMSG &= vbCrLf
                    End If
                    sMSG &= "The following Schedules Triggers Link to this scene :"
                    bSchedLink = True
                End If
                sMSG &= vbCrLf & "Schedule " & ss & " (" & sch.name & ")"
            End If
        Next
        If sMSG.Length > 0 Then
            ' The message uses the scene's id, which equals index because ids track positions.
            s = c_scenes(index)
            sMSG = "Delete Warning for Scene " & s.id.ToString() & " (" & s.name & ") !!" & vbCrLf & sMSG & vbCrLf & "Are you sure you wish to continue?"
            RaiseEvent ConfirmYesNo(sMSG, delconfirm)
        Else
            delconfirm = True
        End If
        If delconfirm Then
            c_scenes.Remove(index)
            RaiseEvent Scene_Deleted(index)
            ' After removal, references above index move down by one. A reference to the deleted
            ' scene falls back to scene 1 for online and to 0 (none) for backup.
            If Me.onlineTriggerScene > index Then Me.onlineTriggerScene -= 1 Else If Me.onlineTriggerScene = index Then Me.onlineTriggerScene = 1
            If Me.backupTriggerScene > index Then Me.backupTriggerScene -= 1 Else If Me.backupTriggerScene = index Then Me.backupTriggerScene = 0
            newindex = 1
            ' linkWarning is cleared on every scene, then set again only on scenes whose link
            ' pointed at the deleted scene. Deleting 2 of 4 turns a link of 4 into 3 and a link of
            ' 2 into 0 with a warning.
            For Each s In c_scenes
                s.linkWarning = False
                s.id = newindex
                If s.link > index Then
                    s.link -= 1
                ElseIf s.link = index Then
                    s.link = 0
                    s.linkWarning = True
                End If
                RaiseEvent Scene_Info_Changed(s)
                newindex = newindex + 1
            Next
            For Each ctrg In c_InputTriggers
                If ctrg.sceneID > index Then
                    ctrg.sceneID -= 1
                ElseIf ctrg.sceneID = index Then
                    ' A trigger or schedule on the deleted scene has both its action and its scene
                    ' reset to 0, not moved to another scene.
                    ctrg.action = 0
                    ctrg.sceneID = 0
                End If
            Next
            For Each sch In c_schedules
                If sch.sceneID > index Then
                    sch.sceneID -= 1
                ElseIf sch.sceneID = index Then
                    sch.action = 0
                    sch.sceneID = 0
                End If
            Next
        End If

    End Sub
    Private Sub sceneInit()
        c_scenes = New Collection
    End Sub

    '========================================================================================
    'schedules
    '========================================================================================
    Private c_schedules As Collection
    Private c_InputTriggers As Collection

    ''' <summary>
    ''' Always creates exactly 16 schedules with ids 1..16. The collection is private and this class
    ''' never adds or removes any afterwards.
    ''' </summary>
    Private Sub scheduleInit()
        Dim ctr As Integer
        c_schedules = New Collection
        For ctr = 1 To 16
            c_schedules.Add(New schedule(Me, ctr))
        Next
    End Sub
    Public Function scheduleCount() As Integer
        Return c_schedules.Count()
    End Function
    ''' <summary>
    ''' Takes a 0-based index and maps it to the 1-based collection, so index 0 is schedule 1.
    ''' inputTriggerItem uses the same mapping.
    ''' </summary>
    Public Function scheduleItem(ByVal index As Integer) As schedule
        Return c_schedules.Item(index + 1)
    End Function

    ''' <summary>
    ''' Creates exactly 16 triggers with ids 1..16. Their ADC defaults come from the id in the
    ''' inputTrigger constructor.
    ''' </summary>
    Private Sub InputTriggerInit()
        Dim ctr As Integer
        c_InputTriggers = New Collection
        For ctr = 1 To 16
            c_InputTriggers.Add(New inputTrigger(Me, ctr))
        Next
    End Sub
    Public Function inputTriggerCount() As Integer
        Return c_InputTriggers.Count()
    End Function
    Public Function inputTriggerItem(ByVal index As Integer) As inputTrigger
        Return c_InputTriggers.Item(index + 1)
    End Function

    '========================================================================================
    'scene class
    '========================================================================================
    Public Class scene
        Private parent As IS1200_data
        Private c_name As String
        Public id As Integer
        Public fade As Double
        Public follow As Double?
        Public link As Integer
        Public [loop] As Integer
        Public linkWarning As Boolean
        Public loopWarning As Boolean
        ''' <summary>
        ''' A slot with no value means no level is set. FileSave writes it as an empty field, and it
        ''' differs from a level of 0.
        ''' </summary>
        Public slot(511) As Byte?

        Public Event Scene_Slot_Changed(ByVal sender As scene, ByVal slotID As Integer)
        Public Event Scene_Info_Changed(ByVal sender As scene)

        Public Property name() As String
            Get
                Return c_name
            End Get
            Set(ByVal value As String)
                ' Keeps the first 16 characters, then trims and upper-cases.
                c_name = Left(value, 16).Trim().ToUpper()
            End Set
        End Property

        Public Sub New(ByVal parent As IS1200_data, ByVal id As Integer)
            Me.parent = parent
            Me.id = id
            Me.name = ""
            Me.fade = 0
            Me.follow = Nothing
            Me.link = 0
            Me.loop = 0
            ' Array.Clear on nullable bytes sets every slot to Nothing, so a new scene starts with
            ' all slots unset, not at 0.
            Array.Clear(Me.slot, 0, Me.slot.Length)
        End Sub

        ''' <summary>
        ''' Text that SetFadeFollow cannot parse gives a fade of 0 instead of keeping the old value.
        ''' </summary>
        Public Sub SetFadeTime(ByVal sHMS As String)
            Dim ovr As Double?
            ovr = Me.parent.SetFadeFollow(sHMS)
            Me.fade = 0
            If ovr.HasValue Then Me.fade = ovr.Value
            RaiseEvent Scene_Info_Changed(Me)
        End Sub
        ''' <summary>
        ''' Returns "" for a fade of 0 or less. Otherwise the fade is snapped to a frame at dmxfreq
        ''' and shown as seconds, or as minutes:seconds from 60 s. At 30 Hz, 75.5 gives "01:15.500"
        ''' and 2 gives "2.000".
        ''' </summary>
        Public Function FormatFadeTime() As String
            Dim result As String
            Dim secs As Double
            Dim min As Long
            result = ""
            'minute:sec
            If Me.fade > 0 Then
                secs = Me.fade
                secs = Math.Round(secs * Me.parent.dmxfreq) / Me.parent.dmxfreq
                If secs = 0 Then
                    secs = Math.Round(1 / Me.parent.dmxfreq, 3)
                End If
                If (secs >= 60) Then
                    min = Math.Truncate(secs / 60)
                    secs -= 60 * min
                    result = Format(min, "00:") & Format(secs, "00.000")
                Else
                    result = Format(secs, "0.000")
                End If
            End If
            Return result
        End Function
        ''' <summary>
        ''' Unlike SetFadeTime, unparseable text leaves follow as Nothing, so "no follow" and
        ''' "follow after 0 s" stay distinct.
        ''' </summary>
        Public Sub SetFollowTime(ByVal sHMS As String)
            Me.follow = Me.parent.SetFadeFollow(sHMS)
            RaiseEvent Scene_Info_Changed(Me)
        End Sub
        ''' <summary>
        ''' Returns "" for no follow and "0" for zero. Other values are formatted like fade times.
        ''' </summary>
        Public Function FormatFollowTime() As String
            Dim result As String
            Dim secs As Double
            Dim min As Long
            result = ""
            'minute:sec
            If Me.follow.HasValue Then
                secs = Me.follow.Value
                If secs = 0 Then
                    result = "0"
                Else
                    secs = Math.Round(secs * Me.parent.dmxfreq) / Me.parent.dmxfreq
                    If secs = 0 Then
                        secs = Math.Round(1 / Me.parent.dmxfreq, 3)
                    End If
                    If (secs >= 60) Then
                        min = Math.Truncate(secs / 60)
                        secs -= 60 * min
                        result = Format(min, "00:") & Format(secs, "00.000")
                    Else
                        result = Format(secs, "0.000")
                    End If
                End If
            End If
            Return result
        End Function
        ''' <summary>
        ''' Text that is not a number gives link 0. A link to the scene itself, or above maxlink, is
        ''' rejected to 0 with linkWarning. Any loop with no link also sets both warnings. For
        ''' example, scene 3 given "3" with loop 5 ends with link 0 and both flags set.
        ''' </summary>
        Public Sub SetLink(ByVal sLink As String, ByVal maxlink As Integer)
            Me.linkWarning = False
            Me.loopWarning = False
            Me.link = 0
            If IsNumeric(sLink) Then Me.link = CInt(sLink)
            If Me.link = Me.id Or Me.link > maxlink Then
                Me.linkWarning = True
                Me.link = 0
                If Me.loop > 0 Then
                    Me.linkWarning = True
                    Me.loopWarning = True
                End If
            End If
            If Me.link = 0 AndAlso Me.loop > 0 Then
                Me.linkWarning = True
                Me.loopWarning = True
            End If
            RaiseEvent Scene_Info_Changed(Me)
        End Sub
        ''' <summary>
        ''' Caps the loop at 10000 with a warning, and warns when a positive loop has no link. A
        ''' number too large for CInt, such as "1e20", is caught and gives loop 0 with a warning.
        ''' </summary>
        Public Sub SetLoop(ByVal sLoop As String)
            Me.loopWarning = False
            Try
                Me.loop = 0
                If IsNumeric(sLoop) Then
                    Me.loop = CInt(sLoop)
                    If Me.loop > 0 Then
                        If Me.loop > 10000 Then
                            Me.loop = 10000
                            Me.loopWarning = True
                        ElseIf Me.link = 0 Then
                            Me.loopWarning = True
                        End If
                    End If
                End If
            Catch ex As Exception
                Me.loop = 0
                Me.loopWarning = True
            End Try
            RaiseEvent Scene_Info_Changed(Me)
        End Sub
        ''' <summary>
        ''' Parses typed level text. Blank or "%" clears the slot. A number is capped at 255. "Z..."
        ''' gives 0 and "F..." gives 255. "NN%" scales with integer division, so "50%" is 50*255\100
        ''' = 127 and "100%" is 255. Any other text, and any conversion that throws (a negative
        ''' number fails CByte), leaves level as Nothing, so the slot is cleared. The event is
        ''' raised in every case.
        ''' </summary>
        Public Sub SetSlot(ByVal SlotID As Integer, ByVal value As String)
            Dim level As Byte?
            level = Nothing
            Dim iv As Integer
            Dim pcV As Integer
            Try
                value = value.Trim().ToUpper()
                If value.Length = 0 Or value = "%" Then
                Else
                    If IsNumeric(value) Then
                        iv = CInt(value)
                        If iv > 255 Then iv = 255
                        level = CByte(iv)
                    Else
                        If value.StartsWith("Z") Then
                            level = CByte(0)
                        Else
                            If value.StartsWith("F") Then
                                level = CByte(255)
                            Else
                                If value.EndsWith("%") Then
                                    pcV = CInt(value.Substring(0, value.Length - 1))
                                    pcV *= 255
                                    pcV \= 100
                                    If pcV > 255 Then pcV = 255
                                    level = CByte(pcV)
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            Me.slot(SlotID) = level
            RaiseEvent Scene_Slot_Changed(Me, SlotID)
        End Sub
        Public Sub SetSlot(ByVal SlotID As Integer, ByVal value As Byte)
            Me.slot(SlotID) = value
            RaiseEvent Scene_Slot_Changed(Me, SlotID)
        End Sub

        ''' <summary>
        ''' An unset slot becomes 0 rather than inc. A set slot is raised and capped, so 250 plus 10
        ''' gives 255.
        ''' </summary>
        Public Sub IncSlot(ByVal SlotID As Integer, ByVal inc As Integer)
            Dim v As Integer
            If Me.slot(SlotID).HasValue Then
                v = CType(Me.slot(SlotID), Integer)
                v += inc
                If v > 255 Then v = 255
                Me.slot(SlotID) = CType(v, Byte)
            Else
                Me.slot(SlotID) = 0
            End If
            RaiseEvent Scene_Slot_Changed(Me, SlotID)
        End Sub
        ''' <summary>
        ''' Going below 0 clears the slot to unset rather than stopping at 0: 3 minus 5 gives
        ''' Nothing, while 5 minus 5 gives 0. An unset slot stays unset.
        ''' </summary>
        Public Sub DecSlot(ByVal SlotID As Integer, ByVal dec As Integer)
            Dim v As Integer
            If Me.slot(SlotID).HasValue Then
                v = CType(Me.slot(SlotID), Integer)
                v -= dec
                If v < 0 Then
                    Me.slot(SlotID) = Nothing
                Else
                    Me.slot(SlotID) = CType(v, Byte)
                End If
            End If
            RaiseEvent Scene_Slot_Changed(Me, SlotID)
        End Sub
    End Class

    ''' <summary>
    ''' One of the 16 fixed schedules. type 0 is disabled, and the scheduleType values select basic
    ''' or advanced timing. sceneID 0 means no scene. The flag properties mask their bit fields on
    ''' every set.
    ''' </summary>
    Public Class schedule
        Private parent As IS1200_data

        Private c_id As Integer = 0
        Private c_sceneID As Integer = 0
        Private c_name As String = ""

        Public [type] As Byte
        Public action As Byte = 0
        Public time As Date
        Public fadeOverride As Double? = Nothing
        Private c_flagWeekdays As ULong = 0
        Private c_flagDaysOfMonth As ULong = 0
        Private c_flagHours As ULong = 0
        Private c_flagMinutes As ULong = 0

        Public ReadOnly Property id() As Integer
            Get
                Return c_id
            End Get
        End Property
        Public Property sceneID() As Integer
            Get
                Return c_sceneID
            End Get
            Set(ByVal value As Integer)
                c_sceneID = value
            End Set
        End Property

        Public Property name() As String
            Get
                Return c_name
            End Get
            Set(ByVal value As String)
                c_name = Left(value, 16).Trim().ToUpper()
            End Set
        End Property
        ''' <summary>
        ''' Index 0 is sun through 6 for sat, the same order as the weekday flag bits.
        ''' </summary>
        Private Function dowstr(ByVal dow As Byte) As String
            Return Split("sun,mon,tue,wed,thu,fri,sat", ",")(dow)
        End Function
        ''' <summary>
        ''' Index 0 is jan through 11 for dec.
        ''' </summary>
        Private Function monthstr(ByVal month As Byte) As String
            Return Split("jan,feb,mar,apr,may,jun,jul,aug,sep,oct,nov,dec", ",")(month)
        End Function
        ''' <summary>
        ''' Bit 0 of flagWeekdays is Sunday and bit 6 is Saturday, so 62 is Monday to Friday and 65
        ''' is Saturday plus Sunday. Other masks list each day with a trailing comma, for example 5
        ''' gives "every sun,tue,". The loop runs to 7, but the mask to 127 means bit 7 is never
        ''' set, so dowstr(7) is never called.
        ''' </summary>
        Private Function weekdayDescription() As String
            Dim wdf As Byte
            Dim wds As String
            Dim dv As Byte
            Dim db As Byte
            wdf = CByte(Me.flagWeekdays And 127UL)
            wds = ""
            Select Case wdf
                Case 0
                    wds = "NEVER!"
                Case 127
                    wds = "every day"
                Case 62 '2+4+8+16+32
                    wds = "every week day"
                Case 65
                    wds = "every weekend"
                Case Else
                    wds = "every "
                    dv = 1
                    For db = 0 To 7
                        If (dv And wdf) > 0 Then _
                            wds = wds & dowstr(db) & ","
                        dv <<= 1
                    Next
            End Select
            Return wds
        End Function
        ''' <summary>
        ''' Produces text such as "[03] NAME:Basic: every day @ 07:30:00", with the id padded to two
        ''' digits.
        ''' </summary>
        Public Function description() As String
            Dim ds As String
            ds = "[" & id.ToString().PadLeft(2, "0"c) & "] " & name & ":"
            Select Case Me.type
                Case 0 'disabled
                    ds &= "Disabled!"
                Case 1 ' basic
                    ds &= "Basic: " & Me.weekdayDescription() & " @ " & time.ToString("HH:mm:ss")
                Case 2 ' advanced
                    ds &= "Advanced: to do !!!!"
            End Select
            Return ds
        End Function
        Public Sub SetFORTime(ByVal sHMS As String)
            Me.fadeOverride = Me.parent.SetFadeFollow(sHMS)
        End Sub
        ''' <summary>
        ''' Text that CDate cannot parse leaves the previous time unchanged.
        ''' </summary>
        Public Sub SetTime(ByVal time As String)
            Try
                Me.time = CDate(time)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Returns "" for no override and "0" for zero. Other values are snapped to frames and
        ''' formatted like scene fade times.
        ''' </summary>
        Public Function FormatFORTime() As String
            Dim result As String
            Dim secs As Double
            Dim min As Long
            result = ""
            'minute:sec
            If Me.fadeOverride.HasValue Then
                secs = Me.fadeOverride.Value
                If secs = 0 Then
                    result = "0"
                Else
                    secs = Math.Round(secs * Me.parent.dmxfreq) / Me.parent.dmxfreq
                    If secs = 0 Then
                        secs = Math.Round(1 / Me.parent.dmxfreq, 3)
                    End If
                    If (secs >= 60) Then
                        min = Math.Truncate(secs / 60)
                        secs -= 60 * min
                        result = Format(min, "00:") & Format(secs, "00.000")
                    Else
                        result = Format(secs, "0.000")
                    End If
                End If
            End If
            Return result
        End Function
        ''' <summary>
        ''' Defaults to disabled and no scene, with all 7 weekday bits, 31 day bits and 24 hour bits
        ''' set, and only minute bit 0.
        ''' </summary>
        Public Sub New(ByVal parent As IS1200_data, ByVal id As Integer)
            Me.parent = parent
            Me.c_id = id
            Me.name = "SCHEDULE_" & id.ToString()
            Me.action = 0
            Me.sceneID = 0
            Me.type = 0
            Me.time = CDate("00:00:00")
            Me.flagWeekdays = 127UL
            Me.flagDaysOfMonth = &H7FFFFFFFUL
            Me.flagHours = &HFFFFFFUL
            Me.flagMinutes = 1UL
        End Sub

        ''' <summary>
        ''' Each flag setter keeps only its own low bits: 7 for weekdays, 31 for days of month, 24
        ''' for hours and 60 for minutes. Higher bits from a file or caller are dropped silently.
        ''' </summary>
        Public Property flagWeekdays() As ULong
            Get
                Return c_flagWeekdays
            End Get
            Set(ByVal value As ULong)
                c_flagWeekdays = value And 127UL
            End Set
        End Property
        Public Property flagDaysOfMonth() As ULong
            Get
                Return c_flagDaysOfMonth
            End Get
            Set(ByVal value As ULong)
                c_flagDaysOfMonth = value And &H7FFFFFFFUL
            End Set
        End Property
        Public Property flagHours() As ULong
            Get
                Return c_flagHours
            End Get
            Set(ByVal value As ULong)
                c_flagHours = value And &HFFFFFFUL
            End Set
        End Property
        Public Property flagMinutes() As ULong
            Get
                Return c_flagMinutes
            End Get
            Set(ByVal value As ULong)
                c_flagMinutes = value And &HFFFFFFFFFFFFFFFUL
            End Set
        End Property
    End Class
    ''' <summary>
    ''' One of the 16 fixed input triggers. The id sets its ADC defaults in the constructor, and
    ''' action and sceneID link it to a scene, with 0 meaning none.
    ''' </summary>
    Public Class inputTrigger
        Private parent As IS1200_data
        Private c_id As Integer = 0
        Private c_sceneID As Integer = 0
        Private c_name As String = ""
        Private c_title As String = ""
        Public action As Byte = 0
        Public fadeOverride As Double? = Nothing
        Public ADCch As Byte = 0
        Public ADCrelMin As Byte = 0
        Public ADCrelMax As Byte = 0
        Public ADCtrgMin As Byte = 0
        Public ADCtrgMax As Byte = 0
        Public flags As Long = 0

        Public ReadOnly Property id() As Integer
            Get
                Return c_id
            End Get
        End Property
        Public Property sceneID() As Integer
            Get
                Return c_sceneID
            End Get
            Set(ByVal value As Integer)
                c_sceneID = value
            End Set
        End Property
        ''' <summary>
        ''' The raw label from the constructor, not changed by name and not written by FileSave.
        ''' </summary>
        Public ReadOnly Property title() As String
            Get
                Return c_title
            End Get
        End Property
        Public Property name() As String
            Get
                Return c_name
            End Get
            Set(ByVal value As String)
                c_name = Left(value, 16).Trim().ToUpper()
            End Set
        End Property
        ''' <summary>
        ''' Text SetFadeFollow cannot parse gives Nothing, which means no override.
        ''' </summary>
        Public Sub SetFORTime(ByVal sHMS As String)
            Me.fadeOverride = Me.parent.SetFadeFollow(sHMS)
        End Sub
        Public Function FormatFORTime() As String
            Dim result As String
            Dim secs As Double
            Dim min As Long
            result = ""
            'minute:sec
            If Me.fadeOverride.HasValue Then
                secs = Me.fadeOverride.Value
                If secs = 0 Then
                    result = "0"
                Else
                    secs = Math.Round(secs * Me.parent.dmxfreq) / Me.parent.dmxfreq
                    If secs = 0 Then
                        secs = Math.Round(1 / Me.parent.dmxfreq, 3)
                    End If
                    If (secs >= 60) Then
                        min = Math.Truncate(secs / 60)
                        secs -= 60 * min
                        result = Format(min, "00:") & Format(secs, "00.000")
                    Else
                        result = Format(secs, "0.000")
                    End If
                End If
            End If
            Return result
        End Function
        ''' <summary>
        ''' The id sets the defaults. The ADC channel is (id-1) Mod 4, so ids 1, 5, 9 and 13 share
        ''' channel 0. The trigger window rises by 20 for each group of four ids (20-40, 40-60,
        ''' 60-80, 80-100), while the release window stays at 100-120. An id outside 1..16 gets an
        ''' empty label and zero ADC values.
        ''' </summary>
        Public Sub New(ByVal parent As IS1200_data, ByVal id As Integer)
            Dim ss As Integer
            Dim tt As Integer
            Dim st As String
            ss = ((id - 1) Mod 4) + 1
            tt = ((id - 1) \ 4) + 1
            st = ""
            Select Case id
                Case 1
                    st = "I/P 1         "
                    ADCtrgMin = 20
                    ADCtrgMax = 40
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 0
                Case 2
                    st = "I/P 2         "
                    ADCtrgMin = 20
                    ADCtrgMax = 40
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 1
                Case 3
                    st = "I/P 3         "
                    ADCtrgMin = 20
                    ADCtrgMax = 40
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 2
                Case 4
                    st = "I/P 4         "
                    ADCtrgMin = 20
                    ADCtrgMax = 40
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 3

                Case 5
                    st = "I/P 1 (R=1K0) "
                    ADCtrgMin = 40
                    ADCtrgMax = 60
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 0
                Case 6
                    st = "I/P 2 (R=1K0) "
                    ADCtrgMin = 40
                    ADCtrgMax = 60
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 1
                Case 7
                    st = "I/P 3 (R=1K0) "
                    ADCtrgMin = 40
                    ADCtrgMax = 60
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 2
                Case 8
                    st = "I/P 4 (R=1K0) "
                    ADCtrgMin = 40
                    ADCtrgMax = 60
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 3

                Case 9
                    st = "I/P 1 (R=3K2) "
                    ADCtrgMin = 60
                    ADCtrgMax = 80
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 0
                Case 10
                    st = "I/P 2 (R=3K2)"
                    ADCtrgMin = 60
                    ADCtrgMax = 80
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 1
                Case 11
                    st = "I/P 3 (R=3K2)"
                    ADCtrgMin = 60
                    ADCtrgMax = 80
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 2
                Case 12
                    st = "I/P 4 (R=3K2)"
                    ADCtrgMin = 60
                    ADCtrgMax = 80
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 3

                Case 13
                    st = "I/P 1 (R=8K8)"
                    ADCtrgMin = 80
                    ADCtrgMax = 100
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 0
                Case 14
                    st = "I/P 2 (R=8K8)"
                    ADCtrgMin = 80
                    ADCtrgMax = 100
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 1
                Case 15
                    st = "I/P 3 (R=8K8)"
                    ADCtrgMin = 80
                    ADCtrgMax = 100
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 2
                Case 16
                    st = "I/P 4 (R=8K8)"
                    ADCtrgMin = 80
                    ADCtrgMax = 100
                    ADCrelMin = 100
                    ADCrelMax = 120
                    ADCch = 3


            End Select
            Me.parent = parent
            Me.c_id = id
            Me.c_title = st
            ' The same label goes through the name setter, which trims and upper-cases it, while
            ' title keeps it as written.
            Me.name = st
            Me.action = 0
            Me.sceneID = 0
            Me.fadeOverride = Nothing
        End Sub
    End Class
End Class
