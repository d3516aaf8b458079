''' <summary>
''' Holds one capture's outcome status, its received bytes and its start code.
''' </summary>
Public Class captureDMX
    Public status As statusEnum
    Public data As Byte()
    Public StartCode As Byte

    ''' <summary>
    ''' Members start at 1, so a new instance's default status of 0 matches no member.
    ''' </summary>
    Public Enum statusEnum
        captured = 1
        timeout = 2
        err = 3
    End Enum
End Class
