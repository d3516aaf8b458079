' Stand-in for the IS1200 unit, a device this machine lacks. It answers the commands iSplay
' sends, one CR-ended line in and one CR LF-ended line out on stdin/stdout, and keeps what is
' written to it; socat joins it to a pty that iSplay opens as a serial port. It does not run a
' show. The optional file named on the command line gives the inputs: a line "DMX l1,l2,..."
' with the levels a capture returns (no such line: capture times out) and a line "ADC a,b,c,d"
' with the four input readings (else 0).
Module Device

    Dim flash(10239) As Byte
    Dim eeprom(65535) As Byte
    Dim dmx(511) As Byte
    Dim internalEeprom(255) As Byte
    Dim mode As Integer = &HFF
    Dim scene As Integer = 1
    Dim clockSet As Date = Now
    Dim clockSetAt As Date = Now
    Dim clockStopped As Boolean
    Dim calibration As String = "20"
    Dim inputFile As String = ""

    Sub Main(ByVal args() As String)
        For Each memory As Byte() In New Byte()() {flash, eeprom, dmx, internalEeprom}
            For i As Integer = 0 To memory.Length - 1
                memory(i) = &HFF
            Next
        Next
        If args.Length > 0 Then inputFile = args(0)
        Dim input As IO.Stream = Console.OpenStandardInput()
        Dim output As IO.Stream = Console.OpenStandardOutput()
        Dim line As New Text.StringBuilder
        Do
            Dim b As Integer = input.ReadByte()
            If b < 0 Then Exit Do
            If b = 13 Then
                Dim reply() As Byte = Text.Encoding.ASCII.GetBytes(Answer(line.ToString()) & vbCrLf)
                output.Write(reply, 0, reply.Length)
                output.Flush()
                line.Length = 0
            ElseIf b <> 10 Then
                line.Append(ChrW(b))
            End If
        Loop
    End Sub

    Function Answer(ByVal cmd As String) As String
        Try
            Select Case True
                Case cmd = "?" : Return "<#,IS1200,B,2.10,#>"
                Case cmd = "M20" : Return Capture()
                Case cmd.StartsWith("M30") AndAlso cmd.Length = 7 : mode = &H30 : Return ">OK"
                Case cmd.StartsWith("M") AndAlso cmd.Length = 3 : mode = Convert.ToInt32(cmd.Substring(1), 16) : Return ">OK"
                Case cmd.Length = 6 AndAlso cmd.Substring(1, 1) = "R" : Return Read(Memory(cmd(0)), Address(cmd.Substring(2, 4)))
                Case cmd.Length = 4 AndAlso cmd.StartsWith("SR") : Return Read(internalEeprom, Address(cmd.Substring(2, 2)))
                Case cmd.Length = 38 AndAlso cmd.Substring(1, 1) = "W" : Return Write(Memory(cmd(0)), Address(cmd.Substring(2, 4)), cmd.Substring(6))
                Case cmd.Length = 36 AndAlso cmd.StartsWith("SW") : Return Write(internalEeprom, Address(cmd.Substring(2, 2)), cmd.Substring(4))
                Case cmd = "T1" : Return Hex2(mode) & "00" & Hex2(scene >> 8) & Hex2(scene And &HFF) & Hex2((scene + 1) >> 8) & Hex2((scene + 1) And &HFF) & New String("0"c, 24)
                Case cmd.StartsWith("GO") AndAlso cmd.Length = 6 : scene = Address(cmd.Substring(2)) : Return ">OK"
                Case cmd = "G+" : scene += 1 : Return ">OK"
                Case cmd = "G-" : scene = Math.Max(1, scene - 1) : Return ">OK"
                Case cmd = "GP", cmd = "GR", cmd = "GT", cmd = "*" : Return ">OK"
                Case cmd = "A" : Return ReadInputs()
                Case cmd.StartsWith("CW") AndAlso cmd.Length = 20 : Return SetClock(cmd.Substring(2))
                Case cmd = "CR" : Return ReadClock()
            End Select
        Catch ex As Exception
        End Try
        Return ">ERR"
    End Function

    ''' <summary>
    ''' The four input readings, each low byte first.
    ''' </summary>
    Function ReadInputs() As String
        Dim result As String = ""
        For Each v As Integer In Inputs("ADC", 4)
            result &= Hex2(v And &HFF) & Hex2(v >> 8)
        Next
        Return result
    End Function

    Function Memory(ByVal area As Char) As Byte()
        Select Case area
            Case "F"c : Return flash
            Case "E"c : Return eeprom
            Case "D"c : Return dmx
        End Select
        Throw New ArgumentException(area)
    End Function

    ''' <summary>
    ''' Hex address or number, low byte first: "2001" is &amp;H0120.
    ''' </summary>
    Function Address(ByVal s As String) As Integer
        Dim value As Integer = 0
        For i As Integer = s.Length - 2 To 0 Step -2
            value = value * 256 + Convert.ToInt32(s.Substring(i, 2), 16)
        Next
        Return value
    End Function

    Function Hex2(ByVal value As Integer) As String
        Return Hex(value).PadLeft(2, "0"c)
    End Function

    Function Read(ByVal memory() As Byte, ByVal address As Integer) As String
        Dim sb As New Text.StringBuilder
        For i As Integer = address To address + 15
            sb.Append(Hex2(memory(i)))
        Next
        Return sb.ToString()
    End Function

    Function Write(ByVal memory() As Byte, ByVal address As Integer, ByVal data As String) As String
        For i As Integer = 0 To 15
            memory(address + i) = Convert.ToByte(data.Substring(i * 2, 2), 16)
        Next
        Return ">OK"
    End Function

    ''' <summary>
    ''' The numbers on the input file's line that starts with key, or Nothing without one; count
    ''' pads them with zeros.
    ''' </summary>
    Function Inputs(ByVal key As String, Optional ByVal count As Integer = 0) As Integer()
        Dim values As New List(Of Integer)
        Dim found As Boolean = False
        If inputFile.Length > 0 AndAlso IO.File.Exists(inputFile) Then
            For Each line As String In IO.File.ReadAllLines(inputFile)
                If line.StartsWith(key & " ") Then
                    found = True
                    For Each v As String In line.Substring(key.Length + 1).Split(","c)
                        If v.Trim().Length > 0 Then values.Add(CInt(v))
                    Next
                End If
            Next
        End If
        If Not found And count = 0 Then Return Nothing
        Do While values.Count < count
            values.Add(0)
        Loop
        Return values.ToArray()
    End Function

    ''' <summary>
    ''' The given levels go into the DMX buffer; the reply is start code 00 and the slot count, low
    ''' byte first.
    ''' </summary>
    Function Capture() As String
        Dim levels() As Integer = Inputs("DMX")
        If levels Is Nothing OrElse levels.Length = 0 Then Return ">TIMEOUT"
        mode = &H20
        For i As Integer = 0 To Math.Min(levels.Length, 512) - 1
            dmx(i) = CByte(levels(i))
        Next
        Return "00" & Hex2(levels.Length And &HFF) & Hex2(levels.Length >> 8)
    End Function

    ''' <summary>
    ''' CW layout: hundredths, seconds (&amp;H80 stops the clock), minutes, hours, day of week,
    ''' day, month, year, calibration; the time fields are decimal digits.
    ''' </summary>
    Function SetClock(ByVal s As String) As String
        Dim seconds As Integer = Convert.ToInt32(s.Substring(2, 2), 16)
        clockStopped = (seconds And &H80) <> 0
        clockSet = New Date(2000 + CInt(s.Substring(14, 2)), CInt(s.Substring(12, 2)), CInt(s.Substring(10, 2)), _
                            CInt(s.Substring(6, 2)), CInt(s.Substring(4, 2)), CInt(Hex(seconds And &H7F)), CInt(s.Substring(0, 2)) * 10)
        clockSetAt = Now
        calibration = s.Substring(16, 2)
        Return ">OK"
    End Function

    Function ReadClock() As String
        Dim t As Date = clockSet
        If Not clockStopped Then t = t.Add(Now - clockSetAt)
        Dim seconds As Integer = Convert.ToInt32(t.Second.ToString("00"), 16)
        If clockStopped Then seconds = seconds Or &H80
        Return (t.Millisecond \ 10).ToString("00") & Hex2(seconds) & t.Minute.ToString("00") & t.Hour.ToString("00") & _
               (t.DayOfWeek + 1).ToString("00") & t.Day.ToString("00") & t.Month.ToString("00") & (t.Year - 2000).ToString("00") & calibration
    End Function

End Module
