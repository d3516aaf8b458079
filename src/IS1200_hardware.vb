' Drives one hardware unit over a serial link held in an isCommPort instance. It finds units by
' probing every serial port with "?", switches operating modes, sends show actions, sets and reads
' the clock, reads ADC values, captures DMX, and reads, writes or verifies the device's flash and
' EEPROM image in 16-byte blocks. Each operation is a text command sent through SendRecieve,
' answered with ">OK" or hex digits; ReadBlock and WriteBlock build the block commands that the
' image and capture methods loop over. A 100 ms System.Timers.Timer started through RunTimer hands
' each tick to the owner control's thread, where Timer100msGUIthread pushes changed DMX preview
' slots and polls monitor status. Port events are re-raised as this class's own events; for
' preview, SetDMXpreviewParameters must be called before SetMode(MODE_PREVIEW_DMX).
Option Explicit On
Option Strict On
Imports System.Text


Public Class IS1200_hardware

#Region "Private Data"
    ''' <summary>
    ''' Single port shared by every method; most one-shot operations open it and close it again in
    ''' Finally, while the timer paths leave it open between ticks.
    ''' </summary>
    Private m_comms As isCommPort
    Private m_refname As String
    ''' <summary>
    ''' Upper limit for the EEPROM byte count in an image header; the checks allow at most
    ''' EEPROMsize - 2.
    ''' </summary>
    Const EEPROMsize As UInt32 = 65536
    ''' <summary>
    ''' Flash byte limit and also the offset in the image array where the EEPROM part starts, so
    ''' EEPROM block 3 sits at image index 10240 + 48 = 10288.
    ''' </summary>
    Const FLASHsize As UInt32 = 10240
    Private m_PreviewConnected As Boolean = False
    Private m_isDirty As Boolean = False
    Private m_SerialNumber As String = ""
    Private m_showindex As Integer = 0
    Private m_usage As Integer = 0
    Private m_filename As String = ""
    ''' <summary>
    ''' Stays unknown until SetMode succeeds, SetMonitor disables monitoring or a monitor reply
    ''' reports a mode.
    ''' </summary>
    Private m_mode As modeType = modeType.unknown
    ''' <summary>
    ''' Only used as the target of Invoke so that timer ticks run on this control's thread.
    ''' </summary>
    Private m_OwnerControl As System.Windows.Forms.Control
    ''' <summary>
    ''' Scene whose slot values the preview tick pushes to the device; read on every tick, so later
    ''' changes to the object are picked up.
    ''' </summary>
    Private DMXpreviewScene As IS1200_data.scene = Nothing
    Private DMXpreviewSlots As Integer = 0
    ''' <summary>
    ''' Set by SetMode for preview; cleared only after the device answers "&gt;OK" to the M30
    ''' slot-count command.
    ''' </summary>
    Private DMXpreviewRefresh As Boolean = False
    ''' <summary>
    ''' Gates the "T1" status poll in the timer tick and decides whether SetMode leaves the timer
    ''' running.
    ''' </summary>
    Private monitorEnabled As Boolean = False
#End Region

#Region "Internal Vars"

    ''' <summary>
    ''' Filled by FindHardware with one description string per port that answered as an IS1200.
    ''' </summary>
    Public Hardware As Collection
#End Region
#Region "Constructors"
    Public Sub New(ByVal control As Windows.Forms.Control)
        MyBase.New()

        ' Must run first, since every other member uses m_comms and Hardware.
        m_new(control)
        m_refname = "???"

    End Sub
    Public Sub New(ByVal control As Windows.Forms.Control, ByVal portName As String, ByVal refName As String)
        MyBase.New()
        m_new(control)
        m_refname = refName
        ' The Boolean result is ignored, so the object is still built when the port cannot be
        ' opened.
        selectPort(portName)
    End Sub
    ''' <summary>
    ''' Creates the collection and port and wires the port events before any caller can subscribe to
    ''' this object.
    ''' </summary>
    Private Sub m_new(ByVal control As Windows.Forms.Control)
        '' allocate the hardware collection
        Hardware = New Collection

        '' new port
        m_comms = New isCommPort

        ' Forwarding means callers only need handlers on this class, not on the port.
        AddHandler m_comms.UpdateRX, AddressOf EH_UpdateRX
        AddHandler m_comms.UpdateTX, AddressOf EH_UpdateTX
        AddHandler m_comms.UpdateCommPort, AddressOf EH_UpdateCommPort
        '' save this to use for thread invokations
        m_OwnerControl = control
    End Sub
#End Region

#Region "Events"

    Private Sub EH_UpdateRX(ByVal sRX As String)
        RaiseEvent UpdateRX(sRX)
    End Sub

    Private Sub EH_UpdateTX(ByVal sTX As String)
        RaiseEvent UpdateTX(sTX)
    End Sub

    Private Sub EH_UpdateCommPort(ByVal sStatus As String)
        RaiseEvent UpdateCommPort(sStatus)
    End Sub

    Public Event UpdateTX(ByVal s As String)
    Public Event UpdateRX(ByVal s As String)
    Public Event UpdateCommPort(ByVal s As String)
    Public Event Log(ByVal level As Integer, ByVal s As String)
    Public Event LogEx(ByVal ex As Exception)
    Public Event progress(ByVal percent As Integer)
    Public Event modeChanged(ByVal mode As modeType)
    Public Event UpdateMonitor(ByVal operationalMode As modeType, ByVal currentScene As Integer, ByVal nextScene As Integer, ByVal fadePercent As Integer, ByVal followPercent As Integer, ByVal followUsed As Boolean, ByVal loopID As Byte, ByVal loopVal As Integer)

    ''' <summary>
    ''' Values are the device's own mode codes: SetMode sends them as two hex digits and monitor
    ''' replies are cast back to this type; sub-states share the high nibble, for example &amp;H41
    ''' and &amp;H40.
    ''' </summary>
    Public Enum modeType
        unknown = -1
        MODE_OFFLINE = &H0
        MODE_ONLINE = &H10
        MODE_ONLINE_S1 = &H11
        MODE_CAPTURE_DMX = &H20
        MODE_PREVIEW_DMX = &H30
        MODE_BACKUP = &H40
        MODE_BACKUP_S1 = &H41
        MODE_BACKUP_S2 = &H42
        MODE_BACKUP_S3 = &H43
        MODE_BACKUP_S4 = &H44
        MODE_PROGRAMMING = &HFE
        MODE_RESET = &HFF
    End Enum

    Public ReadOnly Property mode() As modeType
        Get
            Return m_mode
        End Get
    End Property

    Public ReadOnly Property refName() As String
        Get
            Return m_refname
        End Get
    End Property


#End Region

#Region "Methods"

    ''' <summary>
    ''' Keeps only the text before the first colon, so an entry from Hardware such as "COM3 : IS1200
    ''' REV:B" opens "COM3". The port is opened with 5 and closed at once as a test; any exception
    ''' just returns False, with no event raised.
    ''' </summary>
    Public Function selectPort(ByVal portName As String) As Boolean
        Dim result As Boolean = False

        Try
            '' open so we can send the find terms
            Dim delim() As Char = New Char() {":"c}
            Dim fields() As String = portName.Split(delim, 2)
            m_comms.Open(fields(0).Trim(), 5)
            m_comms.Close()
            result = True

        Catch ex As Exception
            '' Best strategy here is do not complain yet
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Replaces Hardware with a fresh collection and probes every name from
    ''' SerialPort.GetPortNames.
    ''' </summary>
    Public Sub FindHardware()

        Try


            Dim ports() As String = System.IO.Ports.SerialPort.GetPortNames()

            '' instanciate
            Hardware = New Collection


            '' test each port
            For Each sPort As String In ports
                ' A per-port Try means one failing port does not stop the scan, and Finally closes
                ' each port before the next is tried.
                Try


                    '' open so we can send the find terms
                    m_comms.Open(sPort, 5)

                    '' send find
                    '' response should be: <#,IS1200,B,3.14,#>
                    '' where 3.14 (in this example) is the FW REVISION

                    Dim response As String = m_comms.SendRecieve("?")
                    '' split with delimiters
                    Dim responseFields() As String = response.Split(","c)

                    Dim sDEVtxt As String = ""
                    ' Only an exact five-field reply counts: "<#,IS1200,B,3.14,#>" on COM3 gives
                    ' "COM3 : IS1200  REV:B  FW:3.14", to which "  SN:" and the serial text are
                    ' appended.
                    If responseFields.Length = 5 AndAlso (responseFields(0) = "<#" And responseFields(4) = "#>" And responseFields(1) = "IS1200" And responseFields(2) = "B") Then
                        '' format
                        sDEVtxt = sPort & " : " & responseFields(1) & _
                                "  REV:" & responseFields(2) & _
                                "  FW:" & responseFields(3)
                        ' Runs while the probed port is still open, since it issues its own block
                        ' read.
                        Dim serialNumber As String = read_SerialNumber()
                        '' add
                        Hardware.Add(sDEVtxt & "  SN:" & serialNumber)
                    End If
                Catch ex As Exception
                Finally
                    '' always close
                    m_comms.Close()
                End Try
            Next sPort

        Catch ex As Exception
            ' Only failures outside the per-port Try, such as GetPortNames itself, reach LogEx.
            RaiseEvent LogEx(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the firmware revision with its dot removed, so "3.14" gives 314; any mismatch, parse
    ''' failure or exception leaves -1.
    ''' </summary>
    Public Function getFWrev() As Integer
        Dim fw As Integer = -1

        Dim response As String
        Dim responseFields() As String

        Try
            ' Uses the parameterless Open, so it works with whichever port m_comms was last set up
            ' for.
            m_comms.Open()
            '' send find
            '' response should be: <#,IS1200,B,3.14,#>
            '' where 3.14 (in this example) is the FW REVISION

            response = m_comms.SendRecieve("?")
            '' split with delimiters
            responseFields = response.Split(","c)

            Dim sDEVtxt As String = ""
            If responseFields.Length = 5 AndAlso (responseFields(0) = "<#" And responseFields(4) = "#>" And responseFields(1) = "IS1200" And responseFields(2) = "B") Then
                '' format
                fw = CInt(responseFields(3).Replace(".", ""))
                Hardware.Add(sDEVtxt)
            End If
        Catch ex As Exception
        Finally
            '' always close
            m_comms.Close()
        End Try

        Return fw

    End Function
    Private Sub LogEasy(ByVal s As String)
        RaiseEvent Log(0, s)
    End Sub
#End Region
#Region "Setters - working with hardware"
    ''' <summary>
    ''' Stores the scene and slot count read by each preview tick; with fewer than 23 slots the tick
    ''' skips preview entirely.
    ''' </summary>
    Public Sub SetDMXpreviewParameters(ByRef scene As IS1200_data.scene, ByRef slots As Integer)
        Me.DMXpreviewScene = scene
        Me.DMXpreviewSlots = slots
    End Sub
    '' this runs a timer to poll the hardware
    Private Function RunTimer(ByVal enable As Boolean) As Boolean
        Static t As New System.Timers.Timer(100)
        Static bIsFirstTime As Boolean = True

        Try
            If bIsFirstTime Then
                AddHandler t.Elapsed, AddressOf EH_timer
                bIsFirstTime = False
            End If

            ' Enabling opens the port if needed and leaves it open for the ticks; disabling stops
            ' the timer and closes the port. False only means one of these calls threw.
            If enable Then
                If Not (m_comms.isOpen) Then m_comms.Open()
                t.Start()
            Else
                t.Stop()
                m_comms.Close()
            End If

            RunTimer = True
        Catch ex As Exception

            RunTimer = False
        End Try
    End Function


    '' setMonitor depends on mode to enable/disable
    Public Function SetMonitor(ByVal enable As Boolean) As Boolean
        monitorEnabled = enable

        If Not enable Then
            '' an unknown mode
            '' forces upper control to revert to next mode
            m_mode = modeType.unknown
            RaiseEvent modeChanged(m_mode)
            '' an unknown mode
            '' forces upper control to revert to zero
            RaiseEvent UpdateMonitor(mode, 0, 0, 0, 0, False, 0, 0)
        End If

        Return RunTimer(enable)
    End Function

    ''' <summary>
    ''' Preview is handled locally: no command is sent here, and the tick sends M30 once
    ''' DMXpreviewRefresh is set. Other modes send "M" plus two hex digits, so MODE_BACKUP_S1
    ''' (&amp;H41) gives "M41" and MODE_OFFLINE gives "M00".
    ''' </summary>
    Public Function SetMode(ByVal mode As modeType) As Boolean
        Dim result As Boolean = False
        Try
            If Not m_comms.isOpen Then m_comms.Open()
            '' form command: Mnn
            If mode = modeType.MODE_PREVIEW_DMX Then
                '' preview DMX this involves the monitor to browse, do not write any config to the device


                '' companion code for modinbg mode here
                m_mode = mode
                RaiseEvent modeChanged(m_mode)

                '' Send the scene
                Me.DMXpreviewRefresh = True
                ' Starts the timer whatever monitorEnabled is, because the preview data is only
                ' pushed from the tick.
                RunTimer(True)

            Else
                If Not m_comms.isOpen Then m_comms.Open()
                '' normal mode sent to the device
                Dim sCMD As String = "M" & Hex(mode).PadLeft(2, "0"c)
                Dim sRX As String = m_comms.SendRecieve(sCMD)

                ' m_mode and modeChanged change only on ">OK"; any other reply leaves them as they
                ' were.
                If sRX = ">OK" Then
                    '' companion code for modinbg mode here
                    m_mode = mode
                    RaiseEvent modeChanged(m_mode)
                    '' turn on/off timer
                    RunTimer(monitorEnabled)
                End If

            End If


            ' True whenever no exception was thrown, including when the device did not answer
            ' ">OK".
            result = True
        Catch ex As Exception
            ' On failure the port is closed and False is returned.
            m_comms.Close()
        Finally


        End Try

        Return result
    End Function

#Region "Timer"

    ''' <summary>
    ''' Runs on a thread-pool thread. Stopping first and restarting after the blocking Invoke means
    ''' ticks never overlap; if Invoke throws, Start is skipped and polling stays off until
    ''' RunTimer(True) runs again.
    ''' </summary>
    Private Sub EH_timer(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        '' delegate
        Dim MyDelegate As New MyDelegate(AddressOf Timer100msGUIthread)

        Try
            '' prevent the timer from rising while we fork the thread
            CType(sender, System.Timers.Timer).Stop()
            m_OwnerControl.Invoke(MyDelegate)
            CType(sender, System.Timers.Timer).Start()
        Catch ex As Exception
            '' eat it - the time on the invoke causes this to happen
        End Try


    End Sub
    '' delegate for timer routine in the GUI thread
    Delegate Sub MyDelegate()
    '' refresh should be in the GUI thread to make upadtes easier
    Public Sub Timer100msGUIthread()
        ' Static buffers live across ticks: DMXrefresh is the last value sent per slot, addressSet
        ' is one clean flag per 16-slot block (32 x 16 = 512), fullRefresh marks pending writes,
        ' and modeFullRefresh is the slot count last acknowledged by M30.
        Static DMXrefresh(511) As Byte
        '' set portions to test when refreshs run - each is 16 slots
        Static addressSet(31) As Boolean ''(512 % 16)
        '' set to initate complete write
        Static fullRefresh As Boolean = True
        Static modeFullRefresh As Integer = 0

        Try
            '' if DMX data set to preview - modes tat allow monitor
            If mode = modeType.MODE_PREVIEW_DMX Then

                Dim ErrRef As Boolean = False
                If Me.DMXpreviewScene Is Nothing Then ErrRef = True
                ' Too few slots or no scene means nothing is sent for preview this tick, though
                ' the monitor poll below still runs.
                If Me.DMXpreviewSlots < 23 Then ErrRef = True

                If Not ErrRef Then


                    ' Zeroing the shadow and clearing every block flag forces all 32 blocks to be
                    ' rewritten.
                    If Me.DMXpreviewRefresh Then
                        '' set every chip dirty - refesh everything
                        Array.Clear(DMXrefresh, 0, DMXrefresh.Length)
                        Array.Clear(addressSet, 0, addressSet.Length)
                        '' set a global refresh
                        fullRefresh = True

                    End If

                    ''first load data into the refresh buffer
                    For ix As Integer = 0 To DMXpreviewSlots - 1

                        ' Slots without a value are left as they are; a change to slot 37 marks
                        ' block 37 \ 16 = 2, which covers slots 32 to 47.
                        If DMXpreviewScene.slot(ix).HasValue AndAlso DMXpreviewScene.slot(ix).Value <> DMXrefresh(ix) Then
                            Dim ChipRef As Integer = ix \ 16
                            addressSet(ChipRef) = False ''we have a dirty value
                            fullRefresh = True '' global activity counter
                            DMXrefresh(ix) = DMXpreviewScene.slot(ix).Value
                        End If
                    Next ix

                    ''sucessfully loaded the the data, set the flag
                    If DMXpreviewRefresh Or Not modeFullRefresh = DMXpreviewSlots Then
                        ' Sends the slot count low byte then high byte, so 512 gives "M300002" and
                        ' 100 gives "M306400"; it is resent each tick until ">OK", and again
                        ' whenever the count changes.
                        Dim s As String = m_comms.SendRecieve("M30" & Hex(DMXpreviewSlots Mod 256).PadLeft(2, "0"c) & Hex(DMXpreviewSlots \ 256).PadLeft(2, "0"c))
                        If s = ">OK" Then
                            modeFullRefresh = DMXpreviewSlots
                            Me.DMXpreviewRefresh = False
                        End If

                    End If

                    '' write the data and set the dirty value
                    If fullRefresh Then

                        '' ensure buffers are full size
                        Dim data(15) As Byte
                        ' Each dirty block is written with DW at ichip * 16 and then marked clean.
                        ' If a write throws, control jumps to the outer Catch with fullRefresh
                        ' still True and that block still dirty, so it is retried next tick.
                        Dim address As Integer = 0


                        For ichip As Integer = 0 To addressSet.Length - 1
                            If Not addressSet(ichip) Then
                                '' send a multi-slot write
                                address = ichip * 16
                                Array.Copy(DMXrefresh, address, data, 0, 16)
                                WriteBlock(blockType.DMX_BUF, address, data)
                                '' mark as flashset
                                addressSet(ichip) = True
                            End If

                        Next ichip
                        '' reset flag setting
                        fullRefresh = False
                    End If
                End If

            End If

            ' One "T1" command returns all monitor state; replies are decoded only when 2 or 36
            ' hex characters long.
            If Me.monitorEnabled Then
                ' Holds up to 18 decoded bytes, which is the size of the full 36-character reply.
                Static sBuf(17) As Byte
                'run a the monitor
                '' one command out, combined return from/to detect modes etc.

                Dim s As String = m_comms.SendRecieve("T1")

                ' Each pair of hex characters becomes one byte, so "1012" gives &H10 and &H12.
                For iX As Integer = 0 To s.Length \ 2 - 1
                    sBuf(iX) = CByte("&H" & s.Substring(iX * 2, 2))
                Next
                ' A 2-character reply carries only the mode byte, so the other fields are reported
                ' as zero.
                If s.Length = 2 Then
                    ' minimal, is disabled. Set UNKNOWN to trigger refresh & return to HOME mode
                    Dim _operationalMode As modeType = CType(sBuf(0), modeType)
                    If _operationalMode <> m_mode Then
                        m_mode = _operationalMode
                        RaiseEvent modeChanged(m_mode)
                    End If
                    RaiseEvent UpdateMonitor(_operationalMode, 0, 0, 0, 0, False, 0, 0)

                ElseIf s.Length = 36 Then

                    Dim currentScene As Integer
                    Dim loopVal As Integer
                    Dim nextScene As Integer
                    Dim elapsed As Integer
                    Dim fadeTotal As Integer
                    Dim followTotal As Integer
                    Dim loopID As Byte

                    ' Reply layout: byte 0 is mode, 2-3 current scene, 4-5 next scene, 6-8
                    ' elapsed, 9-11 fade total, 12-14 follow total, 15 loop ID, 16-17 loop value,
                    ' all big-endian; byte 1 is not read.
                    Dim _operationalMode As modeType = CType(sBuf(0), modeType)
                    If _operationalMode <> m_mode Then
                        m_mode = _operationalMode
                        RaiseEvent modeChanged(m_mode)
                    End If
                    currentScene = getUint16(sBuf, 2)
                    nextScene = getUint16(sBuf, 4)
                    elapsed = getUint24(sBuf, 6)
                    fadeTotal = getUint24(sBuf, 9)
                    followTotal = getUint24(sBuf, 12)
                    loopID = sBuf(15)
                    loopVal = getUint16(sBuf, 16)

                    ' Elapsed as a share of the total, capped at 100: elapsed 150 of fade 600
                    ' gives 25. A zero total reports 100.
                    Dim fadePercent As Integer = 100
                    If fadeTotal > 0 Then
                        fadePercent = (elapsed * 100) \ fadeTotal
                        If fadePercent > 100 Then fadePercent = 100
                    End If
                    Dim followPercent As Integer = 100
                    If followTotal > 0 Then
                        followPercent = (elapsed * 100) \ followTotal
                        If followPercent > 100 Then followPercent = 100
                    End If
                    ' followUsed is true only when the follow total is non-zero.
                    RaiseEvent UpdateMonitor(_operationalMode, currentScene, nextScene, fadePercent, followPercent, followTotal > 0, loopID, loopVal)
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Big-endian: data(2) = &amp;H01 and data(3) = &amp;H2C give 300. position is passed by value,
    ''' so incrementing it does not affect the caller.
    ''' </summary>
    Public Function getUint16(ByRef data() As Byte, ByVal position As Integer) As Integer

        getUint16 = data(position)
        getUint16 *= 256
        position += 1
        getUint16 += data(position)
    End Function

    ''' <summary>
    ''' Three bytes, big-endian: &amp;H01, &amp;H00, &amp;H00 gives 65536.
    ''' </summary>
    Public Function getUint24(ByRef data() As Byte, ByVal position As Integer) As Integer

        getUint24 = data(position)
        getUint24 *= 256
        position += 1
        getUint24 += data(position)
        getUint24 *= 256
        position += 1
        getUint24 += data(position)
    End Function

#End Region

    ''' <summary>
    ''' BOOTMODE is 1 and the rest follow as 2 to 7.
    ''' </summary>
    Public Enum actionType
        BOOTMODE = 1
        GOSCENE
        GONEXT
        GOBACK
        PAUSE
        RESUMEPAUSE
        TOGGLEPAUSE
    End Enum
    ''' <summary>
    ''' Builds the command text and sends it only if the port is already open; otherwise it does
    ''' nothing. A reply other than "&gt;OK" is thrown and then reported through LogEx, never to the
    ''' caller.
    ''' </summary>
    Public Sub PerformAction(ByVal type As actionType, ByVal sceneNum As Long)
        Try
            ' Per-instance builder reused across calls, so it is emptied first.
            Static stABuf As New System.Text.StringBuilder(50)
            '' Actions are sent to hardware
            stABuf.Remove(0, stABuf.Length)

            Select Case type
                Case actionType.BOOTMODE
                    stABuf.Append("*")
                Case actionType.GOSCENE
                    stABuf.Append("GO")
                    ' Scene number goes low byte first: scene 300 (&H012C) gives "GO2C01"; bits
                    ' above 16 are dropped.
                    stABuf.Append(Hex(sceneNum And &HFF).PadLeft(2, "0"c))
                    sceneNum >>= 8
                    stABuf.Append(Hex(sceneNum And &HFF).PadLeft(2, "0"c))
                Case actionType.GONEXT
                    stABuf.Append("G+")
                Case actionType.GOBACK
                    stABuf.Append("G-")
                Case actionType.PAUSE
                    stABuf.Append("GP")
                Case actionType.RESUMEPAUSE
                    stABuf.Append("GR")
                Case actionType.TOGGLEPAUSE
                    stABuf.Append("GT")
            End Select

            Dim sCMD As String = stABuf.ToString
            If m_comms.isOpen Then
                Dim s As String = m_comms.SendRecieve(stABuf.ToString)
                If Not s = ">OK" Then Throw New Exception("Communication Error '" & sCMD & "'")
            End If

        Catch ex As Exception
            RaiseEvent LogEx(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sends the clock in "CW" form and returns True on "&gt;OK". Exceptions are rethrown to the
    ''' caller, and the port is closed either way.
    ''' </summary>
    Public Function setclock_M41T81S(ByVal d As DateTime, ByVal cal As Integer, ByVal bStop As Boolean) As Boolean
        Dim sCMD As String
        Dim s As String
        Dim sS As Byte
        Dim sSs As String

        Try
            '' format:
            '' CW followed by hundredths, seconds, minutes, hours, day of week,
            '' day, month, year and calibration, two digits each

            sS = CByte("&H" & d.Second.ToString)
            If bStop Then
                sS = sS Or CByte(&H80)
            End If
            sSs = Hex(sS).PadLeft(2, "0"c)

            '' limit cal
            If cal > 31 Then cal = 31
            If cal < -31 Then cal = -31
            ' Calibration is clamped to -31..31. A negative value is sent as its magnitude with
            ' bit 5 clear, while zero or positive adds 32 to set bit 5: -5 gives "05", +5 gives
            ' "25" and 0 gives "20", which getClock_M41T81S decodes back.
            If cal < 0 Then
                cal = cal * -1
            Else
                cal += 32
            End If
            ' Other fields are two decimal digits each, which read the same as BCD. Day of week
            ' runs Sunday = 01 to Saturday = 07, and the year is sent minus 2000, so for example
            ' 2025 becomes "25".
            sCMD = "CW" & _
            (d.Millisecond \ 10).ToString("00") & _
            sSs & _
            d.Minute.ToString("00") & _
            d.Hour.ToString("00") & _
            (d.DayOfWeek + 1).ToString("00") & _
            d.Day.ToString("00") & _
            d.Month.ToString("00") & _
            (d.Year - 2000).ToString("00") & _
            Hex(cal).PadLeft(2, "0"c)

            ' The port is opened only after the command is built, so a formatting error never
            ' opens it.
            m_comms.Open()
            s = m_comms.SendRecieve(sCMD)
            If s = ">OK" Then
                Return True
            End If
        Catch ex As Exception
            Throw ex
        Finally
            m_comms.Close()
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Reads the clock with "CR". The reply has the CW command's layout: hundredths, seconds with
    ''' the stop bit &amp;H80, minutes, hours, day of week, day, month, two-digit year (2000+), then
    ''' the calibration byte in hex, where &amp;H20 set means positive (value - 32) and clear means
    ''' negative. True on a well-formed reply.
    ''' </summary>
    Public Function getClock_M41T81S(ByRef time As Date, ByRef cal As Integer, ByRef stopped As Boolean) As Boolean
        Try
            m_comms.Open()
            Dim s As String = m_comms.SendRecieve("CR")
            If s.Length = 18 Then
                ' The seconds byte is taken as hex, the stop bit is masked off, and Hex turns it
                ' back into decimal digits: &H45 gives "45", which gives 45.
                Dim sS As Integer = CInt("&H" & s.Substring(2, 2))
                Dim c As Integer = CInt("&H" & s.Substring(16, 2))
                ' Day, month and year come from offsets 10, 12 and 14; the day-of-week pair at 8
                ' is skipped, and hundredths times 10 become milliseconds.
                time = New Date(2000 + CInt(s.Substring(14, 2)), CInt(s.Substring(12, 2)), CInt(s.Substring(10, 2)), _
                                CInt(s.Substring(6, 2)), CInt(s.Substring(4, 2)), CInt(Hex(sS And &H7F)), CInt(s.Substring(0, 2)) * 10)
                stopped = (sS And &H80) <> 0
                If (c And &H20) <> 0 Then cal = c - 32 Else cal = -c
                Return True
            End If
        Catch ex As Exception
        Finally
            m_comms.Close()
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Expects 16 hex characters holding four 16-bit values, each low byte first, so "3412" gives
    ''' &amp;H1234. The caller's array needs at least four elements, and exceptions are rethrown.
    ''' </summary>
    Public Overloads Function getADC(ByRef values() As Integer) As Boolean
        Dim result As Boolean = False
        Try
            m_comms.Open()

            Dim ADCss As String = m_comms.SendRecieve("A")
            If (ADCss.Length = 16) Then
                values(0) = CInt("&H" & ADCss.Substring(2, 2) & ADCss.Substring(0, 2))
                values(1) = CInt("&H" & ADCss.Substring(6, 2) & ADCss.Substring(4, 2))
                values(2) = CInt("&H" & ADCss.Substring(10, 2) & ADCss.Substring(8, 2))
                values(3) = CInt("&H" & ADCss.Substring(14, 2) & ADCss.Substring(12, 2))
                result = True
            End If
        Catch ex As Exception
            Throw ex
        Finally
            m_comms.Close()
        End Try

        Return result
    End Function

#End Region

#Region "Setters - working with Hardware Object"
    Private Function read_SerialNumber() As String

        Try
            '' read EEPROM data
            Dim editdata(15) As Byte

            '' read in the first block to get the command set - where fields are fixed
            ReadBlock(blockType.INT_EEPROM, 0, editdata)

            Return "test"

        Catch ex As Exception
            Return "???"
        End Try

    End Function
    Private Sub write_SerialNumber()

    End Sub
#End Region

#Region "Setter - Working with device/Capture DMX"
    ''' <summary>
    ''' Announces capture mode through modeChanged without changing m_mode. The status starts as err
    ''' and stays that way unless a valid reply arrives.
    ''' </summary>
    Public Function Capture() As captureDMX
        Dim c As New captureDMX
        ''fabricate the result
        Dim data(15) As Byte
        Dim address As Integer = 0
        c.status = captureDMX.statusEnum.err
        Try
            m_comms.Open()
            RaiseEvent modeChanged(modeType.MODE_CAPTURE_DMX)

            Dim sCap As String = m_comms.SendRecieve("M20", 100, 1500)

            '' validate
            If sCap = ">TIMEOUT" Then
                c.status = captureDMX.statusEnum.timeout
                ' Exit Try still runs Finally, so the port is closed on timeout as well.
                Exit Try
            End If
            c.StartCode = CByte("&H" & sCap.Substring(0, 2))
            Dim dl As Byte = CByte("&H" & sCap.Substring(2, 2))
            Dim dh As Byte = CByte("&H" & sCap.Substring(4, 2))
            Dim datalen As Integer = dh
            ' Length is sent low byte first: dl = &H00 and dh = &H02 give 512.
            datalen = datalen * 256 + dl

            '' validate data length
            If datalen >= 1 And datalen <= 512 Then
                ReDim c.data(datalen - 1)
                '' for length
                Dim noblocks As Integer = datalen \ 16
                ' Blocks are rounded up: 100 slots need 7 reads, and only 4 bytes of the last one
                ' are copied.
                If (datalen Mod 16) > 0 Then noblocks += 1
                For iaddress As Integer = 0 To noblocks - 1
                    address = iaddress * 16
                    Dim thisblock As Integer = datalen - address
                    If thisblock > 16 Then thisblock = 16
                    ReadBlock(blockType.DMX_BUF, address, data)
                    Array.Copy(data, 0, c.data, address, thisblock)
                Next
                c.status = captureDMX.statusEnum.captured
            End If

        Catch ex As Exception
            c.status = captureDMX.statusEnum.err
        Finally
            m_comms.Close()
        End Try
        Return c
    End Function
#End Region

#Region "Setter - working with Device/Read/Write/Verify"
    ''' <summary>
    ''' The image header gives the flash byte count in bytes 8-9 and the EEPROM count in bytes
    ''' 10-11, low byte first; data(8) = &amp;H00 and data(9) = &amp;H04 mean 1024 bytes, or 64
    ''' blocks. Flash data starts at index 0 and EEPROM data at index FLASHsize.
    ''' </summary>
    Public Function WriteDevice(ByRef data() As Byte) As Boolean
        Dim result As Boolean = False
        Try
            Dim data16(15) As Byte
            Dim address As Integer = 0
            Dim ChipCount As Integer = data(9)
            ChipCount *= &H100
            ChipCount += data(8)
            Dim EEchipCount As Integer = data(11)
            EEchipCount *= &H100
            EEchipCount += data(10)

            '' Check the array will fit the device - treat as failure not error
            If (ChipCount Mod 16) > 0 Or (EEchipCount Mod 16 > 0) Or ChipCount > FLASHsize Or EEchipCount > EEPROMsize - 2 Then
                ' Both counts must be multiples of 16 and within size, so flash can be at most
                ' 10240 bytes and EEPROM at most 65520.
                Throw New Exception("Invalid data")
            End If

            '' length of array / 16 = # of blocks
            Dim nblocks As Integer = ChipCount \ 16
            Dim EEnblocks As Integer = EEchipCount \ 16

            Dim iblocks As Integer = 0
            ' Total block count for progress; when both counts are zero neither loop runs, so it
            ' is never used as a divisor.
            Dim Tblocks As Integer = nblocks + EEnblocks

            'open the iocage
            m_comms.Open()

            '' loop through the array writing to the device
            For iblock As Integer = 0 To nblocks - 1
                address = iblock * 16
                Array.Copy(data, address, data16, 0, 16)
                WriteBlock(blockType.INT_FLASH, address, data16)
                iblocks += 1
                '' compute %
                Dim percent As Integer = iblocks
                percent *= 100
                ' With 64 flash and 16 EEPROM blocks, 80 in all, reaching block 40 reports 50
                ' percent.
                percent \= Tblocks
                RaiseEvent progress(percent)
            Next

            For iblock As Integer = 0 To EEnblocks - 1
                address = iblock * 16
                ' Image data from index FLASHsize onward goes to device EEPROM starting at address
                ' 0.
                Array.Copy(data, FLASHsize + address, data16, 0, 16)
                WriteBlock(blockType.EXT_EEPROM, address, data16)
                iblocks += 1
                '' compute %
                Dim percent As Integer = iblocks
                percent *= 100
                percent \= Tblocks
                RaiseEvent progress(percent)
            Next
            result = True

        Catch ex As Exception
            ' Exceptions go to the caller; the port is still closed in Finally.
            Throw ex
        Finally
            m_comms.Close()
        End Try


        Return result
    End Function
    ''' <summary>
    ''' Reads both regions back and counts differing bytes against the image, using the same header
    ''' checks as WriteDevice.
    ''' </summary>
    Public Function VerifyDevice(ByRef data() As Byte) As Integer
        Dim mismatches As Integer = 0
        Try
            Dim data16(15) As Byte
            Dim address As Integer = 0
            Dim ChipCount As Integer = data(9)
            ChipCount *= &H100
            ChipCount += data(8)
            Dim EEchipCount As Integer = data(11)
            EEchipCount *= &H100
            EEchipCount += data(10)


            '' Check the array will fit the device - treat as failure not error
            If (ChipCount Mod 16) > 0 Or (EEchipCount Mod 16 > 0) Or ChipCount > FLASHsize Or EEchipCount > EEPROMsize - 2 Then
                Throw New Exception("Invalid data")
            End If

            '' length of array / 16 = # of blocks
            Dim nblocks As Integer = ChipCount \ 16
            Dim EEnblocks As Integer = EEchipCount \ 16

            Dim iblocks As Integer = 0
            Dim Tblocks As Integer = nblocks + EEnblocks

            'open the iocage
            m_comms.Open()

            '' loop through the array reading from the device
            For iblock As Integer = 0 To nblocks - 1
                address = iblock * 16

                ReadBlock(blockType.INT_FLASH, address, data16)

                For icmp As Integer = 0 To 15
                    ' Skips bytes 0-7 of block 0 in each region, so those header bytes never count
                    ' as mismatches.
                    If Not (iblock = 0) Or icmp >= 8 Then
                        If Not (data16(icmp) = data(address + icmp)) Then mismatches += 1
                    End If
                Next

                iblocks += 1
                '' compute %
                Dim percent As Integer = iblocks
                percent *= 100
                percent \= Tblocks
                RaiseEvent progress(percent)
            Next

            For iblock As Integer = 0 To EEnblocks - 1
                address = iblock * 16
                ReadBlock(blockType.EXT_EEPROM, address, data16)
                For icmp As Integer = 0 To 15
                    If Not (iblock = 0) Or icmp >= 8 Then
                        If Not (data16(icmp) = data(CInt(FLASHsize) + address + icmp)) Then mismatches += 1
                    End If
                Next
                iblocks += 1

                '' compute %
                Dim percent As Integer = iblocks
                percent *= 100
                percent \= Tblocks
                RaiseEvent progress(percent)
            Next

        Catch ex As Exception
            ' The exception is rethrown, so callers never receive this -1 as a return value.
            mismatches = -1
            Throw ex
        Finally
            m_comms.Close()
        End Try
        Return mismatches

    End Function

    ''' <summary>
    ''' Takes the counts from the device's own flash block 0 rather than from the caller's array,
    ''' which must hold FLASHsize plus the EEPROM count.
    ''' </summary>
    Public Function ReadDevice(ByRef data() As Byte) As Boolean
        Dim result As Boolean = False
        Try
            Dim data16(15) As Byte
            Dim address As Integer = 0

            ''read the header
            m_comms.Open()

            ReadBlock(blockType.INT_FLASH, 0, data16)

            Dim ChipCount As Integer = data16(9)
            ChipCount *= &H100
            ChipCount += data16(8)
            Dim EEchipCount As Integer = data16(11)
            EEchipCount *= &H100
            EEchipCount += data16(10)

            '' Check the array will read from the device
            If (ChipCount Mod 16) > 0 Or (EEchipCount Mod 16 > 0) Or ChipCount > FLASHsize Or EEchipCount > EEPROMsize - 2 Then
                Throw New Exception("Invalid data in device, download new configuration")
            End If

            '' length of array / 16 = # of blocks
            Dim nblocks As Integer = ChipCount \ 16
            Dim EEnblocks As Integer = EEchipCount \ 16

            Dim iblocks As Integer = 0
            Dim Tblocks As Integer = nblocks + EEnblocks

            '' loop through the array reading from the device
            For iblock As Integer = 0 To nblocks - 1
                address = iblock * 16
                ReadBlock(blockType.INT_FLASH, address, data16)
                Array.Copy(data16, 0, data, address, 16)
                iblocks += 1
                '' compute %
                Dim percent As Integer = iblocks
                percent *= 100
                percent \= Tblocks
                RaiseEvent progress(percent)

            Next

            For iblock As Integer = 0 To EEnblocks - 1
                address = iblock * 16
                ReadBlock(blockType.EXT_EEPROM, address, data16)
                Array.Copy(data16, 0, data, FLASHsize + address, 16)
                iblocks += 1
                '' compute %
                Dim percent As Integer = iblocks
                percent *= 100
                percent \= Tblocks
                RaiseEvent progress(percent)
            Next

            result = True
        Catch ex As Exception
            Throw ex
        Finally
            m_comms.Close()
        End Try


        Return result
    End Function
#End Region

#Region "Setters - Working with Device/Read/Write"
    ''' <summary>
    ''' Selects the two-letter command prefix used by ReadBlock and WriteBlock.
    ''' </summary>
    Enum blockType
        INT_FLASH = 1
        EXT_EEPROM
        DMX_BUF
        INT_EEPROM
    End Enum
    ''' <summary>
    ''' Sends prefix plus address, low byte first, using two address bytes, or one for INT_EEPROM:
    ''' FR at &amp;H0130 gives "FR3001" and SR at &amp;H20 gives "SR20". The reply must be exactly
    ''' 32 hex characters, which fill the caller's 16 bytes.
    ''' </summary>
    Private Sub ReadBlock(ByVal type As blockType, ByVal startAdd As Integer, ByVal data() As Byte)
        Static stB As New System.Text.StringBuilder(50)
        Dim iBytes As Integer = 0
        stB.Remove(0, stB.Length)
        Select Case type
            Case blockType.INT_FLASH
                stB.Append("FR")
                iBytes = 2
            Case blockType.EXT_EEPROM
                stB.Append("ER")
                iBytes = 2
            Case blockType.DMX_BUF
                stB.Append("DR")
                iBytes = 2
            Case blockType.INT_EEPROM
                stB.Append("SR")
                iBytes = 1
        End Select
        ' The bare prefix is kept so the error message can name the command.
        Dim sOUT As String = stB.ToString
        stB.Append(getAddressHex(startAdd, iBytes))

        Dim sTR As String = m_comms.SendRecieve(stB.ToString)

        '' here load the result
        If sTR.Length = 32 Then
            '' split
            For ix As Integer = 0 To 15
                data(ix) = CByte("&H" & sTR.Substring(ix * 2, 2))
            Next

        Else
            ' For example "Error Reading BlockFR:0x0130".
            Throw New Exception("Error Reading Block" & sOUT & ":0x" & Hex(startAdd).PadLeft(4, "0"c))
        End If
    End Sub

    ''' <summary>
    ''' Sends prefix, address and 32 hex characters made nibble by nibble, so &amp;H0A becomes "0A".
    ''' Any reply other than "&gt;OK" throws.
    ''' </summary>
    Private Sub WriteBlock(ByVal type As blockType, ByVal startAdd As Integer, ByVal data() As Byte)
        Static stB As New System.Text.StringBuilder(50)
        Dim iBytes As Integer = 0
        stB.Remove(0, stB.Length)
        Select Case type
            Case blockType.INT_FLASH
                stB.Append("FW")
                iBytes = 2
            Case blockType.EXT_EEPROM
                stB.Append("EW")
                iBytes = 2
                '' This is because the expected device is the ISSI 24C1024WI and the datasheet claims 10ms byte write time.
                System.Threading.Thread.Sleep(20)

            Case blockType.DMX_BUF
                stB.Append("DW")
                iBytes = 2
            Case blockType.INT_EEPROM
                stB.Append("SW")
                iBytes = 1
        End Select
        Dim sOUT As String = stB.ToString
        stB.Append(getAddressHex(startAdd, iBytes))

        For ix As Integer = 0 To 15
            stB.Append(Hex(data(ix) >> 4))
            stB.Append(Hex(data(ix) And &HF))
        Next

        Dim sTR As String = m_comms.SendRecieve(stB.ToString)

        '' here load the result
        If sTR <> ">OK" Then
            Throw New Exception("Error Writing Block" & sOUT & ":0x" & Hex(startAdd).PadLeft(4, "0"c))
        End If

    End Sub
    ''' <summary>
    ''' Emits numbytes address bytes, low byte first: &amp;H1234 with 2 gives "3412", and with 1
    ''' gives only "34".
    ''' </summary>
    Private Function getAddressHex(ByVal address As Integer, ByVal numbytes As Integer) As String
        Static stB As New System.Text.StringBuilder(4)
        stB.Remove(0, stB.Length)
        Do While numbytes > 0
            stB.Append(Hex(address And &HFF).PadLeft(2, "0"c))
            address >>= 8
            numbytes -= 1
        Loop

        Return stB.ToString
    End Function

#End Region

End Class
