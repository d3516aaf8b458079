''' <summary>
''' Converts between an IS1200_data object and a flat byte image of the device memory, and renders
''' that image as a hex dump. The image is one array: the first 10240 bytes are a flash area holding
''' the header, slot-type masks, 16 input-trigger records, 16 schedule records and a scene table
''' from 0x800, and from index 0x2800 on is an EEPROM area holding scene names and packed slot
''' values. Assemble erases the image to 0xFF and writes the fields through the little-endian
''' SetData helpers. Disassemble clears the data object and reads the same offsets back through the
''' GetData helpers, so the two methods must agree on every offset. View only reads the array.
''' </summary>
Public Class IS1200_memorymap

    ''' <summary>
    ''' Backing image; index 0 to 10239 is the flash area and 10240 onward is the EEPROM area, so
    ''' EEPROM address a lives at index a + 10240.
    ''' </summary>
    Private c_MemoryMap() As Byte
    Public ReadOnly Property memory() As Byte()
        Get
            ' Returns the live array rather than a copy, so a caller's writes change what View and
            ' Disassemble see.
            Return c_MemoryMap
        End Get
    End Property

    Public Sub New()
        ' ReDim takes the upper bound, so the array has 75777 bytes and EEPROM addresses 0 to
        ' 65536 all fit after the 10240 flash bytes.
        ReDim c_MemoryMap(0 To 65535 + 10240)
        For n As Integer = 0 To c_MemoryMap.Length - 1
            ' Starts erased at 0xFF, the same fill Assemble uses, so unwritten bytes read as 0xFF.
            c_MemoryMap(n) = Byte.MaxValue
        Next
    End Sub

    ''' <summary>
    ''' Dumps the whole image 16 bytes per row: array index, address inside its own area, hex bytes
    ''' with an extra gap after the eighth, then an ASCII column. The length 75777 is not a multiple
    ''' of 16, so the last row holds one byte and is flushed by the length check rather than the
    ''' mod-16 check.
    ''' </summary>
    Public Function View() As String
        'Initialize
        Dim sS As New System.Text.StringBuilder
        Dim sAscii As System.Text.StringBuilder
        Dim sHex As New System.Text.StringBuilder
        sAscii = New System.Text.StringBuilder
        For n As Integer = 0 To c_MemoryMap.Length - 1

            ' At each row start a banner goes before row 0 and before index 10240, where the
            ' EEPROM area begins, and the row builders are reset.
            If n Mod 16 = 0 Then
                If n = 0 Then
                    sS.AppendLine("============================================================================================")
                    sS.AppendLine("FLASH AREA (10K Bytes)")
                    sS.AppendLine("Address  FLASH Addr  | x0 x1 x2 x3 x4 x5 x6 x7  x8 x9 xA xB xC xD xE xF  | ASCII View       ")
                    sS.AppendLine("============================================================================================")
                End If
                If n = 10240 Then
                    sS.AppendLine("============================================================================================")
                    sS.AppendLine("EEPROM AREA (64K Bytes)")
                    sS.AppendLine("Address  EEPROM Addr | x0 x1 x2 x3 x4 x5 x6 x7  x8 x9 xA xB xC xD xE xF  | ASCII View       ")
                    sS.AppendLine("============================================================================================")
                End If
                sAscii.Remove(0, sAscii.Length)
                sAscii.Append(" | ")
                sHex.Remove(0, sHex.Length)
                sHex.Append("0x")
                ' Six hex digits cover every array index up to 0x12800.
                sHex.Append(Hex(n).PadLeft(6, "0"c))
                If n >= 10240 Then
                    sHex.Append(" (EE:")
                    sHex.Append("0x")
                    ' EEPROM rows show the address relative to 0x2800, e.g. index 0x2810 is shown
                    ' as EE:0x0010.
                    sHex.Append(Hex(n - 10240).PadLeft(4, "0"c))
                    sHex.Append(")")
                Else
                    sHex.Append(" (FL:")
                    sHex.Append("0x")
                    sHex.Append(Hex(n).PadLeft(4, "0"c))
                    sHex.Append(")")
                End If
                sHex.Append(" | ")
            End If

            sHex.Append(Hex(c_MemoryMap(n)).PadLeft(2, "0"c))
            sHex.Append(" ")
            ' Bytes 32 to 255 go through Chr, so the erased value 0xFF prints as a character; only
            ' bytes below 32 print as a dot.
            Select Case c_MemoryMap(n)
                Case 32 To 255
                    sAscii.Append(Chr(c_MemoryMap(n)))
                Case Else
                    sAscii.Append(".")
            End Select

            If n Mod 16 = 7 Then
                sAscii.Append(" ")
                sHex.Append(" ")
            End If

            If n Mod 16 = 15 Or n = c_MemoryMap.Length - 1 Then
                sS.Append(sHex.ToString)
                sS.Append(sAscii.ToString)
                sS.AppendLine()
            End If

        Next
        Return sS.ToString
    End Function

    ''' <summary>
    ''' Disassemble a MMAP
    ''' </summary>
    Public Sub Disassemble(ByVal oData As IS1200_data)

        ' Clears oData, then fills it in order from the header, the slot masks, the trigger and
        ' schedule records and the scene table.
        oData.Clear()

        'General Values
        oData.DTstamp = DateTime.FromBinary(GetData64bit(&H0UI))
        ' Title and author are fixed 24-byte fields at 0x10 and 0x28; GetDataStr stops at the
        ' first zero byte.
        oData.title = GetDataStr(&H10UI, 24)
        oData.author = GetDataStr(&H28UI, 24)

        'Work Values
        Dim mmp As Integer
        Dim tbyte As Byte
        Dim dataOffset As Integer
        Dim mask As Byte
        Dim mask0 As Byte
        Dim mask1 As Byte
        Dim frames As Integer

        'Scenes
        Dim iScene As IS1200_data.scene

        'Schedules
        Dim tsc As IS1200_data.schedule

        'Input Triggers
        Dim tti As IS1200_data.inputTrigger


        Dim n As Integer
        Dim n2 As Integer

        'Getting base values
        Dim nrofScenes As Integer = GetData16bit(&H40UI)
        Dim dmxslots As Integer = GetData16bit(&H42UI)
        ' The byte at 0x44 is the divisor 3000 / dmxfreq written by Assemble; dividing again
        ' recovers the rate, e.g. a stored 75 gives 40. The Double result is rounded into the
        ' Integer, so an erased 0xFF gives 12, and a stored 0 makes the conversion fail.
        Dim dmxfreq As Integer = 3000 / GetData8bit(&H44UI)


        'Startup
        tbyte = GetData8bit(&H46UI)
        ' Any mode byte not matching a known hardware mode falls back to online.
        Select Case tbyte
            Case IS1200_hardware.modeType.MODE_OFFLINE
                oData.startupMode = IS1200_data.StartUpModeType.STARTUP_OFFLINE
            Case IS1200_hardware.modeType.MODE_ONLINE
                oData.startupMode = IS1200_data.StartUpModeType.STARTUP_ONLINE
            Case IS1200_hardware.modeType.MODE_BACKUP
                oData.startupMode = IS1200_data.StartUpModeType.STARTUP_BACKUP
            Case Else
                oData.startupMode = IS1200_data.StartUpModeType.STARTUP_ONLINE
        End Select
        oData.onlineTriggerScene = GetData16bit(&H47UI)
        oData.backupTriggerDelaySeconds = GetData8bit(&H49UI)
        oData.backupTriggerScene = GetData16bit(&H4A)

        'Flags
        tbyte = GetData8bit(&H4CUI)
        ' Flag bits are stored inverted (Assemble XORs the byte with 0xFF), so a cleared bit means
        ' the option is on: bit 0 is resume and bit 2 is go-online.
        oData.backupResume = ((tbyte And &H1UI) = &H0UI)
        oData.backupTriggerGoOnline = ((tbyte And &H4UI) = &H0UI)
        SetData8bit(tbyte, &H4CUI)

        'DMX Slots
        n = 0
        ' Each of the 512 slots takes one bit from the table at 0xA0 and one from 0xE0 (64 bytes
        ' each). Both set is 8-bit, only 0xE0 set is control, only 0xA0 set is coarse/fine and
        ' neither is fine/coarse, so an erased image yields 8-bit everywhere.
        Do While n < 512
            oData(n) = IS1200_data.DMXSlotType.SLOT_8BIT

            ' Shift first, then reload every eighth slot, so bit 0 always belongs to slot n; slot
            ' 10, for example, uses bit 2 of bytes 0xA1 and 0xE1.
            mask0 = (mask0 >> 1)
            mask1 = (mask1 >> 1)
            If (n Mod 8) = 0 Then
                mask0 = (GetData8bit(&HA0 + n \ 8))
                mask1 = (GetData8bit(&HE0 + n \ 8))
            End If

            If (mask1 And &H1UI) = &H0UI Then
                If (mask0 And &H1UI) = &H0UI Then
                    oData(n) = IS1200_data.DMXSlotType.SLOT_16BIT_FINECORSE
                Else
                    oData(n) = IS1200_data.DMXSlotType.SLOT_16BIT_CORSEFINE
                End If
            Else
                If (mask0 And &H1UI) = &H0UI Then
                    oData(n) = IS1200_data.DMXSlotType.SLOT_CTRL
                Else
                    oData(n) = IS1200_data.DMXSlotType.SLOT_8BIT
                End If
            End If

            n = n + 1
        Loop


        'Input Triggers
        mmp = &H300UI
        ' 16 trigger records of 32 bytes from 0x300: name 16 bytes, action at +16, scene at +17,
        ' fade marker at +19, fade frames at +20, ADC bytes at +23 to +27 and flags at +28.
        For n = 0 To 15
            tti = oData.inputTriggerItem(n)

            tti.name = GetDataStr(mmp, 16)
            tti.action = GetData8bit(mmp + 16)
            tti.sceneID = GetData16bit(mmp + 17)
            tbyte = GetData8bit(mmp + 19)
            ' Marker 254 means an override is stored; frames divided by the rate give seconds,
            ' e.g. 80 frames at 40 gives 2. Any other marker, such as Assemble's 255, clears the
            ' override.
            If tbyte = 254 Then
                frames = GetData24bit(mmp + 20)
                tti.fadeOverride = frames / dmxfreq
            Else
                tti.fadeOverride = Nothing
            End If
            tti.ADCch = GetData8bit(mmp + 23)
            tti.ADCrelMin = GetData8bit(mmp + 24)
            tti.ADCrelMax = GetData8bit(mmp + 25)
            tti.ADCtrgMin = GetData8bit(mmp + 26)
            tti.ADCtrgMax = GetData8bit(mmp + 27)
            tti.flags = GetData16bit(mmp + 28)

            mmp += 32
        Next

        'Schedules
        mmp = &H500UI
        ' 16 schedule records of 48 bytes from 0x500; the first 20 bytes follow the trigger
        ' layout, and a type byte sits at +31.
        For n = 0 To 15
            tsc = oData.scheduleItem(n)

            tsc.name = GetDataStr(mmp, 16)
            tsc.action = GetData8bit(mmp + 16)
            tsc.sceneID = GetData16bit(mmp + 17)
            tbyte = GetData8bit(mmp + 19)
            If tbyte = 254 Then
                frames = GetData24bit(mmp + 20)
                tsc.fadeOverride = frames / dmxfreq
            Else
                tsc.fadeOverride = Nothing
            End If
            tbyte = GetData8bit(mmp + 31)

            Dim mi As Byte
            Dim hr As Byte
            Dim se As Byte

            ' Type 1 reads weekday flags plus hour, minute and second, passed on as an "h:m:s"
            ' string. Type 2 reads flag fields for weekdays, days of month, hours and minutes, the
            ' last ending exactly at the 48-byte record end. Other type bytes leave the schedule's
            ' type and time fields unset here.
            Select Case tbyte
                Case 1
                    tsc.type = IS1200_data.scheduleType.TIME
                    tsc.flagWeekdays = GetData8bit(mmp + 32)
                    hr = GetData8bit(mmp + 33)
                    mi = GetData8bit(mmp + 34)
                    se = GetData8bit(mmp + 35)
                    tsc.SetTime(hr.ToString & ":" & mi.ToString & ":" & se.ToString)
                Case 2
                    tsc.type = IS1200_data.scheduleType.DATE
                    tsc.flagWeekdays = GetData8bit(mmp + 32)
                    tsc.flagDaysOfMonth = GetData32bit(mmp + 33)
                    tsc.flagHours = GetData24bit(mmp + 37)
                    tsc.flagMinutes = GetData64bit(mmp + 40)
            End Select

            mmp += 48
        Next

        'Set Baseoffset
        mmp = &H800UI
        ' Scene table from 0x800, one 16-byte entry per scene for the count at 0x40: data pointer
        ' at +0, fade at +2, follow at +5, link at +8, loop at +10.
        For n2 = 1 To nrofScenes

            iScene = oData.sceneCreate

            'Slot data offset
            dataOffset = GetData16bit(mmp)

            'Fade
            iScene.fade = GetData24bit(mmp + &H2UI) / dmxfreq

            'Follow
            frames = GetData24bit(mmp + &H5UI)
            ' Follow frames 0 mean no follow; 1 is how Assemble stores a follow that rounds to
            ' zero frames, so it reads back as 0 seconds.
            If frames = 0 Then
                iScene.follow = Nothing
            Else
                If frames = 1 Then frames = 0
                iScene.follow = frames / dmxfreq
            End If

            'Scene Link
            iScene.link = GetData16bit(mmp + &H8UI)

            'Loops
            iScene.loop = GetData16bit(mmp + &HAUI)

            'ChangeBaseOffsetForMemory
            dataOffset = dataOffset + (10 * 1024)

            'Store Name
            iScene.name = GetDataStr(dataOffset - 16, 16)

            'fMem Bitstring
            n = 0
            ' The pointer is an EEPROM address, made an array index by adding 10240 above. The
            ' 16-byte name sits just before it because Assemble records the pointer after writing
            ' the name. Slot data is packed in groups of eight: a mask byte whose set bits mark
            ' slots with no value (read as Nothing), then one byte per remaining slot.
            mask = 0
            Do
                ' Same shift-then-reload order as the slot-type loop. dataOffset moves past the mask
                ' and past each value byte. The body runs once even when dmxslots is 0.
                mask = (mask >> 1)
                If n Mod 8 = 0 Then
                    mask = (GetData8bit(dataOffset))
                    dataOffset = dataOffset + 1
                End If
                If (mask And 1UI) Then
                    'This slot is disabled for this scene
                    iScene.slot(n) = Nothing
                Else
                    'This slot is enabled for this scene
                    iScene.slot(n) = GetData8bit(dataOffset)
                    dataOffset = dataOffset + 1
                End If
                n = n + 1
            Loop While n < dmxslots

            ' Entries are 16 bytes, matching the offset += 16 step in Assemble.
            mmp += 16
        Next

        oData.SetCapacity(dmxslots, dmxfreq, True)

    End Sub

    ''' <summary>
    ''' Reads an ASCII string of at most len bytes, cut at the first zero byte; a field with no zero
    ''' uses all len bytes, which is how SetDataStr stores a string of exactly maxlen. Any
    ''' exception, such as an offset past the array end, is swallowed and yields an empty string.
    ''' </summary>
    Private Function GetDataStr(ByVal offset As Integer, ByVal len As Integer) As String

        Dim result As String = ""
        Try

            For n As Integer = 0 To len - 1
                If c_MemoryMap(offset + n) = &H0UI Then
                    len = n
                    Exit For
                End If
            Next
            If len > 0 Then
                ' ASCII decoding turns bytes above 0x7F, such as erased 0xFF, into '?'.
                result = System.Text.Encoding.ASCII.GetString(c_MemoryMap, offset, len)
            End If

        Catch ex As Exception

        End Try

        Return result

    End Function

    ''' <summary>
    ''' No range check; an offset outside the array throws.
    ''' </summary>
    Private Function GetData8bit(ByVal offset As Integer) As Byte
        Return c_MemoryMap(offset)
    End Function

    ''' <summary>
    ''' BitConverter uses the machine's byte order, which matches the least-significant-first
    ''' SetData16bit on little-endian hosts.
    ''' </summary>
    Private Function GetData16bit(ByVal offset As Integer) As UInt16
        Return BitConverter.ToUInt16(c_MemoryMap, offset)
    End Function

    ''' <summary>
    ''' Builds the value little-endian by reading offset+2, +1, then +0, shifting left before each,
    ''' e.g. bytes 10 20 30 give 0x302010; the result is at most 0xFFFFFF.
    ''' </summary>
    Private Function GetData24bit(ByVal offset As Integer) As UInt32
        Dim mem As UInt32
        Dim n2 As Integer
        For n2 = 1 To 3
            mem = mem << 8
            mem += c_MemoryMap(offset + 3 - n2)
        Next
        Return mem
    End Function

    ''' <summary>
    ''' Reads four bytes in machine byte order, pairing with SetData32bit.
    ''' </summary>
    Private Function GetData32bit(ByVal offset As Integer) As UInt32
        Return BitConverter.ToUInt32(c_MemoryMap, offset)
    End Function

    ''' <summary>
    ''' Reads eight bytes in machine byte order, pairing with SetData64bit.
    ''' </summary>
    Private Function GetData64bit(ByVal offset As Integer) As UInt64
        Return BitConverter.ToUInt64(c_MemoryMap, offset)
    End Function

    ''' <summary>
    ''' Assemble a MMAP. Deafult memory should be 0xFFUI
    ''' </summary>
    ''' <param name="oData"></param>
    ''' <param name="firmwareRev">Firmware revision; warnings are added for features it does not support</param>
    Public Sub Assemble(ByVal oData As IS1200_data, ByVal firmwareRev As Integer, ByRef sWarning As String)

        'Work Values
        Dim eepromOffset As Integer
        Dim mask0 As Byte
        Dim mask1 As Byte
        Dim offset As Integer = 0
        ' eepromOffset is the write position inside the EEPROM area (index 0x2800 + eepromOffset).
        ' It must stay below 65536, both for the array and because it is stored as a 16-bit pointer.
        eepromOffset = 0
        Dim n As Integer
        Dim SlotMaskOffset As Integer

        Dim n2 As Integer
        Dim b As Integer
        Dim bv As Integer

        Dim mask As Byte

        'Scenes
        Dim tsc As IS1200_data.scene

        'Input Triggers
        Dim tti As IS1200_data.inputTrigger

        'Schedules
        Dim tsch As IS1200_data.schedule

        Dim followFrames As UInteger
        Dim fadeFrames As UInteger


        'default new memory
        For n = 0 To c_MemoryMap.Length - 1
            ' Every byte is reset to 0xFF before writing, so gaps, unused record bytes and
            ' everything after the last scene read as erased.
            c_MemoryMap(n) = &HFFUI
        Next

        'Start
        SetData64bit(oData.DTstamp.Ticks, &H00)
        ' Strings longer than 24 bytes are cut; see SetDataStr.
        SetDataStr(oData.title, &H10, 24)
        SetDataStr(oData.author, &H28, 24)

        SetData16bit(oData.sceneCount, &H40)
        SetData16bit(oData.dmxslots, &H42)
        ' Stores the rate as the divisor 3000 / dmxfreq rounded to a byte, e.g. 40 gives 75 and 44
        ' gives 68 (read back as 44). The quotient must fit in a byte, so the rate must be at
        ' least 12; 11 would give 273 and the conversion fails.
        SetData8bit(3000 / oData.dmxfreq, &H44)
        ' Unknown startup modes are written as offline.
        Select Case oData.startupMode
            Case IS1200_data.StartUpModeType.STARTUP_OFFLINE
                SetData8bit(IS1200_hardware.modeType.MODE_OFFLINE, &H46)
            Case IS1200_data.StartUpModeType.STARTUP_ONLINE
                SetData8bit(IS1200_hardware.modeType.MODE_ONLINE, &H46)
            Case IS1200_data.StartUpModeType.STARTUP_BACKUP
                SetData8bit(IS1200_hardware.modeType.MODE_BACKUP, &H46)
            Case Else
                SetData8bit(IS1200_hardware.modeType.MODE_OFFLINE, &H46)
        End Select
        SetData16bit(oData.onlineTriggerScene, &H47)
        SetData8bit(oData.backupTriggerDelaySeconds, &H49)
        SetData16bit(oData.backupTriggerScene, &H4A)

        'Flags
        b = &H0UI
        ' Bit 0 is resume, bit 1 is set when a backup scene is configured, bit 2 is go-online and
        ' bit 3 is always set; the byte is then inverted, so resume alone gives 0x09, stored as
        ' 0xF6.
        If oData.backupResume Then
            b = b Or &H1UI
        End If
        If oData.backupTriggerScene > 0 Then
            b = b Or &H2UI
        End If
        If oData.backupTriggerGoOnline Then
            b = b Or &H4UI
        End If
        b = b Or &H8UI
        b = b Xor &HFFUI
        SetData8bit(b, &H4CUI)

        'DMX Slots
        n = 0
        ' Encodes 512 slot types into the two 64-byte tables at 0xA0 and 0xE0, lowest bit for the
        ' first slot of each group, using the inverse of the mapping in Disassemble; fine/coarse
        ' and any unknown type leave both bits clear.
        For SlotMaskOffset = 0 To 63
            mask0 = 0
            mask1 = 0
            mask = &H1UI
            For n2 = 0 To 7
                Select Case oData(n)
                    Case IS1200_data.DMXSlotType.SLOT_8BIT
                        mask0 = mask0 Or mask
                        mask1 = mask1 Or mask
                    Case IS1200_data.DMXSlotType.SLOT_CTRL
                        mask1 = mask1 Or mask
                    Case IS1200_data.DMXSlotType.SLOT_16BIT_CORSEFINE
                        mask0 = mask0 Or mask
                    Case IS1200_data.DMXSlotType.SLOT_16BIT_FINECORSE
                    Case Else
                End Select
                n = n + 1
                mask = (mask << 1)
            Next

            c_MemoryMap(&HA0 + SlotMaskOffset) = mask0
            c_MemoryMap(&HE0 + SlotMaskOffset) = mask1
        Next

        'Input Triggers
        offset = &H300UI
        For n = 0 To 15 Step 1
            tti = oData.inputTriggerItem(n)

            SetDataStr(tti.name, offset, 16)
            SetData8bit(tti.action, offset + 16)
            SetData16bit(tti.sceneID, offset + 17)
            fadeFrames = 0
            If tti.fadeOverride.HasValue Then
                ' Seconds times rate gives frames, rounded into the UInteger; an override that
                ' rounds to 0, e.g. 0.01 s at 40 Hz, is stored as 1 frame. Marker 254 flags the
                ' override and 255 its absence.
                fadeFrames = tti.fadeOverride.Value * oData.dmxfreq
                If fadeFrames = 0 Then fadeFrames = 1
                SetData8bit(254, offset + 19)
                SetData24bit(fadeFrames, offset + 20)
                If firmwareRev = 200 Then
                    ' Warnings accumulate in sWarning, one line per affected item, and do not stop
                    ' the write.
                    sWarning &= "Input Trigger " & (n + 1).ToString & ": Fade Override not supported in Firmware V2.00, it will have no effect." & vbNewLine
                End If
            Else
                SetData8bit(255, offset + 19)
            End If
            SetData8bit(tti.ADCch, offset + 23)
            SetData8bit(tti.ADCrelMin, offset + 24)
            SetData8bit(tti.ADCrelMax, offset + 25)
            SetData8bit(tti.ADCtrgMin, offset + 26)
            SetData8bit(tti.ADCtrgMax, offset + 27)
            SetData16bit(tti.flags, offset + 28)

            offset += 32
        Next

        'Schedules
        offset = &H500UI
        For n = 0 To 15
            tsch = oData.scheduleItem(n)

            SetDataStr(tsch.name, offset, 16)
            SetData8bit(tsch.action, offset + 16)
            SetData16bit(tsch.sceneID, offset + 17)
            fadeFrames = 0
            If tsch.fadeOverride.HasValue Then
                fadeFrames = tsch.fadeOverride.Value * oData.dmxfreq
                If fadeFrames = 0 Then fadeFrames = 1
                SetData8bit(254, offset + 19)
                SetData24bit(fadeFrames, offset + 20)
                If firmwareRev = 200 Then
                    sWarning &= "Schedule " & (n + 1).ToString & ": Fade Override not supported in Firmware V2.00, it will have no effect." & vbNewLine
                End If
            Else
                SetData8bit(255, offset + 19)
            End If

            ' Disassemble reads this type byte back as 1 for TIME and 2 for DATE.
            SetData8bit(tsch.type, offset + 31)

            Select Case tsch.type
                Case IS1200_data.scheduleType.TIME
                    SetData8bit(tsch.flagWeekdays, offset + 32)
                    SetData8bit(tsch.time.Hour, offset + 33)
                    SetData8bit(tsch.time.Minute, offset + 34)
                    Dim secshd = tsch.time.Second
                    ' For firmware 200 a nonzero second is written as 0, with a warning.
                    If firmwareRev = 200 And tsch.time.Second > 0 Then
                        sWarning &= "Schedule " & (n + 1).ToString & ": Seconds not supported in Firmware V2.00, seconds set to zero" & vbNewLine
                        secshd = 0
                    End If
                    SetData8bit(secshd, offset + 35)
                Case IS1200_data.scheduleType.DATE
                    SetData8bit(tsch.flagWeekdays, offset + 32)
                    SetData32bit(tsch.flagDaysOfMonth, offset + 33)
                    SetData24bit(tsch.flagHours, offset + 37)
                    SetData64bit(tsch.flagMinutes, offset + 40)
            End Select
            offset += 48
        Next


        'Set Baseoffset
        offset = &H800UI
        ' The first 16 EEPROM bytes form a header: the timestamp ticks here, and the two end
        ' offsets written at +8 and +0xA when the method finishes; scene data starts at EEPROM
        ' address 16.
        SetData64bit(oData.DTstamp.Ticks(), 10240 + eepromOffset)
        eepromOffset += 16
        For Each tsc In oData.scenes
            ' Name first, so the pointer stored in the scene entry is the address just after it,
            ' which is why Disassemble reads the name at pointer - 16.
            SetDataStr(tsc.name, &H2800UI + eepromOffset, 16)
            eepromOffset += 16

            fadeFrames = 0
            ' Fade is written only when positive; like follow, a value that rounds to 0 frames
            ' becomes 1, which for follow keeps 0 free to mean no follow.
            If tsc.fade > 0 Then
                fadeFrames = tsc.fade * oData.dmxfreq
                If fadeFrames = 0 Then fadeFrames = 1
            End If

            followFrames = 0
            If tsc.follow.HasValue Then
                followFrames = tsc.follow.Value * oData.dmxfreq
                If followFrames = 0 Then followFrames = 1
            End If

            ' 16-bit pointer, so eepromOffset beyond 65535 does not fit.
            SetData16bit(eepromOffset, offset)
            SetData24bit(fadeFrames, offset + 2)
            SetData24bit(followFrames, offset + 5)
            SetData16bit(tsc.link, offset + 8)
            SetData16bit(tsc.loop, offset + 10)
            ' Byte +12 is written as 0; +13 to +15 stay 0xFF.
            SetData8bit(0, offset + 12)
            offset += 16

            Dim maskCnt As Byte = 0
            Dim maskSlot As Byte = 0
            Dim maskBase As Integer = 0
            ' maskCnt walks 1, 2, 4 up to 128 and the Byte shift then drops it to 0, which closes
            ' a group of eight. maskSlot collects the bits of slots with no value, then the mask
            ' byte and the group's remaining values are written, e.g. slots 0 to 7 with only slot
            ' 2 empty give mask 0x04 followed by seven bytes.
            For n = 0 To (oData.dmxslots - 1)
                If maskCnt = 0 Then
                    maskBase = n
                    maskCnt = 1UI
                    maskSlot = 0
                End If
                If tsc.slot(n) Is Nothing Then
                    maskSlot = maskSlot + maskCnt
                End If
                maskCnt = (maskCnt << 1)

                If maskCnt = 0 Then
                    SetData8bit(maskSlot, &H2800UI + eepromOffset)
                    eepromOffset += 1
                    For b = 1 To 8
                        ' bv runs from n - 7 to n, the eight slots of the group just closed.
                        bv = n - 8 + b
                        If tsc.slot(bv) IsNot Nothing Then
                            c_MemoryMap(&H2800 + eepromOffset) = tsc.slot(bv).Value
                            eepromOffset += 1
                        End If
                    Next
                End If
            Next
        Next


        'Final Calculations
        'Next Offset Alignment
        b = offset Mod 16
        ' Both end offsets are rounded up to a multiple of 16, e.g. eepromOffset 0x5B has
        ' remainder 11 and becomes 0x60.
        If b > 0 Then
            offset += 16 - b
        End If

        'EEPROM offset alignment
        b = eepromOffset Mod 16
        If b > 0 Then
            eepromOffset += 16 - b
        End If

        ' The scene-table end and the EEPROM end are stored twice, in the flash header at
        ' 0x08/0x0A and in the EEPROM header at 0x2808/0x280A.
        SetData16bit(offset, &H8UI)
        SetData16bit(eepromOffset, &HAUI)
        SetData16bit(offset, 10240 + &H8UI)
        SetData16bit(eepromOffset, 10240 + &HAUI)
    End Sub

    ''' <summary>
    ''' Writes exactly maxlen bytes: the ASCII bytes of data cut to maxlen, then zero padding, so a
    ''' shorter string is zero-terminated and one of maxlen or more has no terminator. Characters
    ''' outside ASCII become '?', and data must not be Nothing, since Encoding.GetBytes rejects it.
    ''' </summary>
    Private Sub SetDataStr(ByVal data As String, ByVal offset As Integer, ByVal maxlen As Integer)
        Dim blank(0 To maxlen - 1) As Byte
        Array.Clear(blank, 0, blank.Length)
        Dim retVal() As Byte = System.Text.Encoding.ASCII.GetBytes(data)
        Dim len As Integer = retVal.Length

        If len > maxlen Then len = maxlen
        Array.Copy(retVal, blank, len)
        Array.Copy(blank, 0, c_MemoryMap, offset, maxlen)
    End Sub

    ''' <summary>
    ''' Copies at most maxlen bytes without padding, so bytes after a shorter array keep their
    ''' previous value.
    ''' </summary>
    Private Sub SetDataByteArr(ByVal data As Byte(), ByVal offset As Integer, ByVal maxlen As Integer)
        Dim len As Integer = data.Length
        If len > maxlen Then len = maxlen
        Array.Copy(data, 0, c_MemoryMap, offset, len)
    End Sub

    ''' <summary>
    ''' Callers pass Integer and Double values; the implicit conversion to Byte rounds, and fails
    ''' for anything outside 0 to 255.
    ''' </summary>
    Private Sub SetData8bit(ByVal data As Byte, ByVal offset As Integer)
        c_MemoryMap(offset) = data
    End Sub

    ''' <summary>
    ''' Writes the least significant byte first, the order the GetData readers expect.
    ''' </summary>
    Private Sub SetData16bit(ByVal data As UInt16, ByVal offset As Integer)
        c_MemoryMap(offset) = CByte(data And &HFFUS)
        data = (data >> 8)
        c_MemoryMap(offset + &H1UI) = CByte(data And &HFFUS)
    End Sub

    ''' <summary>
    ''' Only the low 24 bits are kept, e.g. 0x01000000 would be written as 0.
    ''' </summary>
    Private Sub SetData24bit(ByVal data As UInt32, ByVal offset As Integer)
        c_MemoryMap(offset) = CByte(data And &HFFUI)
        data = (data >> 8)
        c_MemoryMap(offset + &H1UI) = CByte(data And &HFFUI)
        data = (data >> 8)
        c_MemoryMap(offset + &H2UI) = CByte(data And &HFFUI)
    End Sub

    Private Sub SetData32bit(ByVal data As UInt32, ByVal offset As Integer)
        c_MemoryMap(offset) = CByte(data And &HFFUI)
        data = (data >> 8)
        c_MemoryMap(offset + &H1UI) = CByte(data And &HFFUI)
        data = (data >> 8)
        c_MemoryMap(offset + &H2UI) = CByte(data And &HFFUI)
        data = (data >> 8)
        c_MemoryMap(offset + &H3UI) = CByte(data And &HFFUI)
    End Sub

    ''' <summary>
    ''' Eight bytes, least significant first; used for the timestamp ticks and the DATE schedule
    ''' minute field.
    ''' </summary>
    Private Sub SetData64bit(ByVal data As UInt64, ByVal offset As Integer)
        c_MemoryMap(offset) = CByte(data And &HFFL)
        data = (data >> 8)
        c_MemoryMap(offset + &H1UI) = CByte(data And &HFFL)
        data = (data >> 8)
        c_MemoryMap(offset + &H2UI) = CByte(data And &HFFL)
        data = (data >> 8)
        c_MemoryMap(offset + &H3UI) = CByte(data And &HFFL)
        data = (data >> 8)
        c_MemoryMap(offset + &H4UI) = CByte(data And &HFFL)
        data = (data >> 8)
        c_MemoryMap(offset + &H5UI) = CByte(data And &HFFL)
        data = (data >> 8)
        c_MemoryMap(offset + &H6UI) = CByte(data And &HFFL)
        data = (data >> 8)
        c_MemoryMap(offset + &H7UI) = CByte(data And &HFFL)
    End Sub

End Class
