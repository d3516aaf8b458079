''' <summary>
''' Wraps a SerialPort for a line-based command exchange: each command goes out with a trailing
''' carriage return and one reply line is read back. Open stores the port name and retry count,
''' closes any open port and reopens with 100 ms timeouts; SendRecieve writes, reads and retries on
''' failure, raising events with the sent and received text.
''' </summary>
Public Class isCommPort

    Dim port As IO.Ports.SerialPort

    Public Event UpdateRX(ByVal sRX As String)
    Public Event UpdateTX(ByVal sTX As String)
    Public Event UpdateCommPort(ByVal sStatus As String)
    Public Event LogEx(ByVal ex As Exception)

    ''' <summary>
    ''' Extra tries after a failed exchange; 0, a single try, until the two-argument Open sets it.
    ''' </summary>
    Private m_ResendAttempts As Integer = 0

    Private m_portName As String = ""

    Public Sub New()

        port = New IO.Ports.SerialPort

    End Sub

    Public Function isOpen() As Boolean

        Return port.IsOpen

    End Function

    Public Sub Open()

        ' Closing first lets Open be called again to switch ports.
        Me.Close()
        port.PortName = m_portName
        port.WriteTimeout = 100
        port.ReadTimeout = 100

        port.Open()

        RaiseEvent UpdateCommPort(m_portName & " open.")

    End Sub

    ''' <param name="portName">Port</param>
    ''' <param name="ResendAttempts">Resend attempts</param>
    Public Sub Open(ByVal portName As String, ByVal ResendAttempts As Integer)

        m_ResendAttempts = ResendAttempts
        m_portName = portName
        Open()

    End Sub

    Public Sub Close()

        Try
            If port.IsOpen Then
                port.Close()
                RaiseEvent UpdateCommPort(m_portName & " closed.")
            End If
        Catch ex As Exception
            'Yes, you may often not want to care when the port could not be closed ;)
        End Try

    End Sub


    Public Function SendRecieve(ByVal sTX As String, ByVal WriteTimeout As Integer, ByVal ReadTimeout As Integer) As String
        Dim writeTimeoutB4 As Integer = port.WriteTimeout
        Dim readTimeoutB4 As Integer = port.ReadTimeout

        ' Timeouts apply to this call only and are restored after it; the inner SendRecieve
        ' catches its own exceptions.
        port.WriteTimeout = WriteTimeout
        port.ReadTimeout = ReadTimeout
        Dim sRetval As String = SendRecieve(sTX)
        port.WriteTimeout = writeTimeoutB4
        port.ReadTimeout = readTimeoutB4

        Return sRetval

    End Function

    ''' <param name="sTX">Return TX</param>
    ''' <returns>RX</returns>
    Public Function SendRecieve(ByVal sTX As String) As String

        Dim sRX As String = ""
        Dim rescnt As Integer = 0
        Dim pass As Boolean = False
        RaiseEvent UpdateTX(sTX)
        Do While (pass = False)
            pass = True
            Try
                ' Both buffers are cleared on each try so a late reply to an earlier try is not
                ' taken as this answer.
                port.DiscardOutBuffer()
                port.DiscardInBuffer()
                port.Write(sTX & vbCr)

                ' ReadLine waits for the port's NewLine, LF by default, or the read timeout.
                sRX = port.ReadLine()
                sRX = sRX.Replace(vbCr, "")

                RaiseEvent UpdateRX(sRX)

            Catch ex As Exception
                ' Any exception, such as a timeout, retries until the count is used up; after that
                ' an empty string is returned.
                If rescnt < m_ResendAttempts Then
                    rescnt = rescnt + 1
                    pass = False
                End If
            End Try
        Loop
        Return sRX

    End Function

End Class
